' Option Compare Text makes every = and <> string comparison in this file ignore case, so tests
' such as the tag matches and the INI "N" flag are case-insensitive. This part of the main form
' drives the tab strip and the device tree. Tabs can be reordered by dragging, and a tab released
' outside the strip becomes its own window; closing that window puts the page back. Tree and menu
' actions read node or tab tags of the form "code#id" to open connections, show detail dialogs,
' soft-delete an item, or start import and export. Other handlers manage the news flag and
' registration state in INI files, set toolbar visibility from preferences, and route several menu
' entries to shared handlers.
Option Compare Text

Imports Microsoft.Win32
Imports BetterFolderBrowserNS
Imports System.Data.OleDb
Imports System.Net.NetworkInformation

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Pages are swapped while the drag passes over them, not on drop, so the dragged page moves
    ''' along under the cursor. Move is allowed only when the payload is a TabPage and the cursor is
    ''' over a tab.
    ''' </summary>
    Private Sub ControleTab_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ControleTab.DragOver
        Dim dragToTab = HoverTab() ' Finds the tab page under the cursor
        If dragToTab Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If e.Data.GetDataPresent(GetType(TabPage)) Then
            e.Effect = DragDropEffects.Move
            Dim dragFromTab = CType(e.Data.GetData(GetType(TabPage)), TabPage)
            If dragFromTab Is dragToTab Then Exit Sub  ' Do nothing if drag is to same tab
            ' GetTabRect is in client coordinates but e.X and e.Y are screen coordinates, which is
            ' why the point is converted before the Contains test.
            Dim swapRectangle = ControleTab.GetTabRect(ControleTab.TabPages.IndexOf(dragToTab))
            ' Inflate(-3, -3) removes 3 pixels from each side, so a 100x20 tab becomes a 94x14
            ' target. The cursor must be well inside a tab before a swap happens.
            swapRectangle.Inflate(-3, -3) ' Make the tab "hotspot" slightly smaller than the tab
            If swapRectangle.Contains(ControleTab.PointToClient(New Point(e.X, e.Y))) Then
                SwapTabPages(dragFromTab, dragToTab)
                ' After the swap, the dragged page is selected again so it stays the active page.
                ControleTab.SelectedTab = dragFromTab
            End If
        End If
    End Sub

    Private Sub FecharTabAtual_Click(sender As Object, e As EventArgs) Handles FecharTabAtual.Click
        ' This guard keeps SelectedTab from being Nothing in the two lines below.
        If ControleTab.TabPages.Count = 0 Then Exit Sub

        Dim _idtab As String = ControleTab.SelectedTab.Tag
        Dim _nometab As String = ControleTab.SelectedTab.Text


        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._FecharEstaJanela & " " & _nometab.Trim & "?", True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = DialogResult.OK Then
            For i = 0 To ControleTab.TabPages.Count - 1
                ' The selected page's Tag is compared with each page's Tag, and only the first
                ' match is removed. Under Option Compare Text the ToUpper call does not change the
                ' result.
                If _idtab.ToUpper = ControleTab.TabPages(i).Tag Then
                    ControleTab.TabPages.RemoveAt(i)
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub FecharTodasTabs_Click(sender As Object, e As EventArgs) Handles FecharTodasTabs.Click
        ' Closing all tabs reuses the menu item's handler, so both entry points run the same
        ' logic.
        FecharTodasAsJanelasToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ControleTab_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ControleTab.Validating


    End Sub

    ''' <summary>
    ''' Both branches split the node Tag at its first "#". For "editorsql#12", the "#" is at
    ''' position 10, so the code is Mid(s,1,9) = "editorsql" and the id is Mid(s,11,…) = "12". A tag
    ''' without "#" makes InStr return 0 and gives Mid a length of -1, which raises an exception.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        If TreeView1.Nodes.Count > 0 Then
            If e.Node.Level = 0 Then 'GRUPO PRINCIPAL

                If e.Button = MouseButtons.Left Then

                    Dim Codigo_Tag As String = e.Node.Tag 'pegando o nome do Grupo
                    Dim Texto_Click As String = e.Node.Text

                    Dim _String As String = Codigo_Tag

                    Dim _CodGrupo As String = Mid(_String, 1, InStr(_String, "#") - 1)
                    ' At the root level the id is converted to Integer, so a non-numeric suffix
                    ' throws an exception here.
                    Dim _IdEquipamento As Integer = Mid(_String, InStr(_String, "#") + 1, Len(_String)) ' Pegando o Id Grupo

                    Dim tabpagejatem As Boolean = False

                    Dim _SelectedTab As String = _CodGrupo & "#" & _IdEquipamento

                    ' Root groups whose code contains CONEXOES do nothing on double-click.
                    ' MaisDetalhesToolStripMenuItem_Click is the path that opens them.
                    If _CodGrupo.ToUpper.Contains("CONEXOES") Then Exit Sub

                    ' Open pages are named with the full node tag, so an item that is already open
                    ' is selected again instead of being opened twice.
                    For Each p As Control In ControleTab.TabPages
                        If p.Name = Codigo_Tag Then
                            ControleTab.SelectedTab = p
                            tabpagejatem = True
                            Exit For
                        End If
                    Next

                    If tabpagejatem = False Then
                        ' These two Contains checks are independent, so a code matching both would
                        ' run both openers.
                        If _CodGrupo.ToLower.Contains("clouddriveapp") Then dispositivos.AbrirConexaoGrupo(Codigo_Tag, Texto_Click, cmbTextoConexao, ControleTab)

                        If _CodGrupo.ToLower.Contains("editorsql") Then dispositivos.AbrirConexaoGrupoEditorSQL(Codigo_Tag, ControleTab, Nothing)
                    End If
                End If
            Else 'Segundo Grupo

                ' Clearing the node's own menu makes a right-click fall back to the tree's
                ' ContextMenuStrip, which TreeView1_MouseDown sets.
                e.Node.ContextMenuStrip = Nothing

                If e.Button = MouseButtons.Left Then

                    Dim Codigo_Tag As String = e.Node.Tag 'pegando o nome do Grupo
                    Dim Texto_Click As String = e.Node.Text

                    Dim _String As String = Codigo_Tag

                    Dim _CodGrupo As String = Mid(_String, 1, InStr(_String, "#") - 1)
                    ' For child nodes the id stays a String and is passed to ConectarDispositivo
                    ' as it is.
                    Dim _IdEquipamento As String = Mid(_String, InStr(_String, "#") + 1, Len(_String)) ' Pegando o Id Grupo

                    Dim tabpagejatem As Boolean = False

                    Dim _SelectedTab As String = _CodGrupo & "#" & _IdEquipamento

                    For Each p As Control In ControleTab.TabPages
                        If p.Name = Codigo_Tag Then
                            ControleTab.SelectedTab = p
                            tabpagejatem = True
                            Exit For
                        End If
                    Next

                    If tabpagejatem = False Then

                        ' Unlike the root branch, the CONEXOES exit here is checked only after the
                        ' open-tab search fails.
                        If _CodGrupo.ToUpper.Contains("CONEXOES") Then Exit Sub
                        ' For node texts in this fixed list of cloud storage names, a notice with
                        ' lblPermissaoGrupoCloud's text is shown. The connection below still runs,
                        ' because the call is outside this If.
                        If Texto_Click.ToLower = "appclouddrive" Or Texto_Click.ToLower = "gcrdrive" Or Texto_Click.ToLower = "mega" Or Texto_Click.ToLower = "googledrive" Or Texto_Click.ToLower = "dropbox" Or Texto_Click.ToLower = "onedrive" Or Texto_Click.ToLower = "amazon" Then
                            Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), lblPermissaoGrupoCloud.Text, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
                        End If

                        dispositivos.ConectarDispositivo(_IdEquipamento, _SelectedTab, False, 0, False, False)
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub MaisDetalhesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaisDetalhesToolStripMenuItem.Click

        Dim Codigo_Tag As String = TreeView1.SelectedNode.Tag 'pegando o nome do Grupo
        Dim Texto_Click As String = TreeView1.SelectedNode.Text

        Dim _String As String = Codigo_Tag

        Dim _CodGrupo As String = Mid(_String, 1, InStr(_String, "#") - 1) 'Pegando o codigo do grupo
        ' LastIndexOf is zero-based, so adding 2 gives the 1-based position after the last "#".
        ' For "CONEXOES#7", the index is 8, the start is 10, and the id read is "7".
        Dim _IdGrupoNoBanco As String = Mid(_String, _String.LastIndexOf("#") + 2, _SettingsSysMenuID) 'Pegando o idGrupo do banco
        ' The extracted id is kept in lblGrupoSelecionado for other handlers of the form to read.
        lblGrupoSelecionado.Text = _IdGrupoNoBanco

        Dim tabpagejatem As Boolean = False

        Dim _SelectedTab As String = _CodGrupo & "#" & _IdGrupoNoBanco

        For Each p As Control In ControleTab.TabPages
            If p.Name = Codigo_Tag Then
                ControleTab.SelectedTab = p
                tabpagejatem = True
                Exit For
            End If
        Next

        If tabpagejatem = False Then
            ' Only a code exactly equal to CONEXOES (ignoring case) opens the group connection
            ' from this menu.
            If _CodGrupo.ToUpper = "CONEXOES" Then
                dispositivos.AbrirConexaoGrupo(Codigo_Tag, Texto_Click, cmbTextoConexao, ControleTab)
            End If
        End If


    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        If TreeView1.Nodes.Count > 0 Then
            If e.Node.Level = 0 Then '>> Clicou no "Principal GRupo"
                ' A Tag of Nothing compares equal to "" in VB string comparison, so untagged nodes
                ' skip the ToString calls below.
                If e.Node.Tag <> "" Then
                    If e.Node.Tag.ToString.ToLower.Contains("clouddriveapp") Or e.Node.Tag.ToString.ToLower.Contains("editorsql") Then
                        Exit Sub
                    End If
                End If


            End If
        End If

    End Sub

    Private Sub DetalhesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalhesToolStripMenuItem.Click


        ' The guard ensures SelectedTab exists before its Tag is parsed.
        If ControleTab.TabPages.Count = 0 Then Exit Sub

        Dim Codigo_Tag As String = ControleTab.SelectedTab.Tag
        Dim _NomeGrupo As String = Mid(Codigo_Tag, 1, InStr(Codigo_Tag, "#") - 1) 'Pegando o codigo do grupo
        ' The tab Tag follows the same "group#id" layout as the tree tags, and the id must be
        ' numeric here.
        Dim Id_Equipamento As Integer = Mid(Codigo_Tag, InStr(Codigo_Tag, "#") + 1, Len(Codigo_Tag))


        ' The group name picks the dialog: printers, devices or computers. Any other name opens
        ' nothing. Each dialog opens with save and delete disabled, lblAcao set to "alterar", the
        ' id in lblCodigo, and Timer1 started before ShowDialog.
        If _NomeGrupo.ToLower = "impressoras" Then
            Dim img As New FrmImpressoras
            With img
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Id_Equipamento
                .Timer1.Enabled = True
                .ShowDialog()
            End With

        ElseIf _NomeGrupo.ToLower = "dispositivos" Then

            Dim frm As New FrmDispositivos
            With frm
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Id_Equipamento
                .Timer1.Enabled = True
                .ShowDialog()
            End With

        ElseIf _NomeGrupo.ToLower = "computadores" Then

            Dim frm As New FrmComputadores
            With frm
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Id_Equipamento
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        End If
    End Sub


    Private Sub ExcluirToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExcluirToolStripMenuItem1.Click

        If Me.lblBotaoClicado.Text <> "" Then

            ' lblBotaoClicado must hold a "group#id" tag whose id is numeric. The id is what both
            ' UPDATEs target.
            Dim Codigo_Tag As String = Me.lblBotaoClicado.Text '>>> Meu _Tag sempre é gravado com o codigo do Grupo e code do Equipameno!

            Dim _CodGrupo As String = Mid(Codigo_Tag, 1, InStr(Codigo_Tag, "#") - 1)
            Dim _IdGrupoNoBanco As Integer = Mid(Codigo_Tag, InStr(Codigo_Tag, "#") + 1, Len(Codigo_Tag)) 'Pegando o cod do Equip

            Dim IndexGroup As Integer = 0
            Dim Texto_Click As String = TreeView1.SelectedNode.Text


            ' The loop climbs to the root group of the selected node. A level-1 node uses its
            ' parent's index, and a level-2 node uses its grandparent's index. A root node has no
            ' Parent, so the deletion must start from a child.
            If TreeView1.SelectedNode.Parent.Parent Is Nothing Then
                IndexGroup = TreeView1.SelectedNode.Parent.Index
            Else
                IndexGroup = TreeView1.SelectedNode.Parent.Parent.Index
            End If

            ' Nothing is changed unless the confirmation returns OK.
            If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaExcluir & " " & Texto_Click & "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = DialogResult.OK Then

                Dim conn As New OleDbConnection(bancodedados.CONNECTION_STRING)
                Dim cmd As New OleDbCommand()
                Dim msg As String = ""

                Try

                    cmd.Connection = conn
                    cmd.CommandType = CommandType.Text

                    conn.Open()

                    ' The row is not removed: it is flagged with D_E_L_E_T_='S', and the user and
                    ' time of the change are recorded.
                    cmd.CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S', U_S_E_R_ = ?,  exclusao = ? WHERE id = ?"
                    ' OleDb binds "?" placeholders by position, so the order of AddWithValue calls
                    ' must match the SQL. The "@" names play no part in binding.
                    cmd.Parameters.AddWithValue("@usuario", bancodedados.IdUsuarioLogado)
                    ' CStr(Now) stores the timestamp as text in the current culture's date format.
                    cmd.Parameters.AddWithValue("@exclusao", CStr(Now))
                    cmd.Parameters.AddWithValue("@id", _IdGrupoNoBanco)
                    cmd.ExecuteNonQuery()
                    ' The parameters are cleared so the same command can be reused for the second
                    ' UPDATE without leftover values.
                    cmd.Parameters.Clear()


                    ' Favorites pointing to the same item get the same soft-delete mark. The two
                    ' statements run one after the other without a transaction.
                    cmd.CommandText = "UPDATE favoritos SET D_E_L_E_T_='S', U_S_E_R_ = ?, exclusao = ? WHERE idEquipamentos = ?"
                    cmd.Parameters.AddWithValue("@usuario", bancodedados.IdUsuarioLogado)
                    cmd.Parameters.AddWithValue("@exclusao", CStr(Now))
                    cmd.Parameters.AddWithValue("@id", _IdGrupoNoBanco)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                    Dim _Grupo As String = TreeView1.Nodes(IndexGroup).Tag

                    ' The root group's Tag is passed to RemoverTab together with ControleTab.
                    dispositivos.RemoverTab(ControleTab, _Grupo)

                    Dim node As TreeNode = TreeView1.SelectedNode

                    TreeView1.Nodes.Remove(node)

                    ' The root group is expanded, selected and focused again, so the tree stays on
                    ' the same group after the node disappears.
                    TreeView1.Nodes(IndexGroup).Expand()

                    TreeView1.SelectedNode = TreeView1.Nodes(IndexGroup)
                    TreeView1.Focus()

                    ' Afterwards the device list is rebuilt through ListaTodosDispositivos.
                    ListaTodosDispositivos("")

                Catch ex As Exception
                    ' Any failure in the block is logged and shown in a popup instead of
                    ' propagating.
                    ErrorLogs.Logerrors(ex)
                    Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
                Finally
                    ' Finally disposes the command and the connection on both the success path and
                    ' the error path.
                    cmd.Dispose()
                    conn.Dispose()
                End Try
            End If

        End If

    End Sub

    Private Sub ImportarToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ImportarToolStripMenuItem1.Click


        Dim codigotag As String = ""
        Dim nome As String = ""
        Dim Id As String = ""

        If Id.Trim <> "" Then

            lblGrupoSelecionado.Text = "CONEXOES#" & Id

            Dim Frm As New FrmImportar
            With Frm
                .rbEquipamentos.Checked = True
                .rbGrupos.Enabled = False
                .lblGrupo.Text = nome
                .Timer1.Enabled = True
                .ShowDialog()
            End With

        Else

            If TreeView1.Nodes.Count > 0 Then

                ' Requires a selected node, since SelectedNode.Tag is read directly.
                codigotag = TreeView1.SelectedNode.Tag
                nome = TreeView1.SelectedNode.Text

                ' The id after the last "#" is extracted the same way as in
                ' MaisDetalhesToolStripMenuItem_Click.
                Id = Mid(codigotag, codigotag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                ' The full tag is placed in lblGrupoSelecionado, while the dialog receives the
                ' node text as the group name.
                Me.lblGrupoSelecionado.Text = codigotag

                Dim Frm As New FrmImportar
                With Frm
                    .rbEquipamentos.Checked = True
                    .rbGrupos.Enabled = False
                    .lblGrupo.Text = nome
                    .Timer1.Enabled = True
                    .ShowDialog()
                End With
            End If

        End If


    End Sub

    Private Sub ExportarToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ExportarToolStripMenuItem1.Click

        Dim codigotag As String = ""
        Dim nome As String = ""
        Dim Id As String = ""

        If Id.Trim <> "" Then

            lblGrupoSelecionado.Text = "CONEXOES#" & Id


            Dim Frm As New FrmExportar
            With Frm
                .lblIdGrupo.Text = Id
                .lblGrupo.Text = nome
                .Timer1.Enabled = True
                .ShowDialog()

            End With
        Else

            If TreeView1.Nodes.Count > 0 Then

                codigotag = TreeView1.SelectedNode.Tag
                nome = TreeView1.SelectedNode.Text

                ' The export dialog gets the extracted id in lblIdGrupo and the node text in
                ' lblGrupo.
                Id = Mid(codigotag, codigotag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                Me.lblGrupoSelecionado.Text = codigotag

                Dim Frm As New FrmExportar
                With Frm
                    .lblIdGrupo.Text = Id
                    .lblGrupo.Text = nome
                    .Timer1.Enabled = True
                    .ShowDialog()
                End With
            End If
        End If
    End Sub

    Private Sub BtnGrupoNovo_Click(sender As Object, e As EventArgs) Handles btnGrupoNovo.Click
        CriarNovoGrupo()
    End Sub

    Private Sub BtnExpandir_Click(sender As Object, e As EventArgs) Handles btnExpandir.Click
        TreeView1.ExpandAll()
    End Sub

    Private Sub BtnContrair_Click(sender As Object, e As EventArgs) Handles btnContrair.Click
        TreeView1.CollapseAll()
    End Sub

    Private Sub TimerNotification_Tick(sender As Object, e As EventArgs) Handles TimerNotification.Tick

        ' The "Novidades" section holds a date string and a Run flag that defaults to "N".
        Dim _DataIni As String = modINI.ReadIni(Licensas.ArquivoINI, "Novidades", "DateTime", "")
        Dim _Run As String = modINI.ReadIni(Licensas.ArquivoINI, "Novidades", "Run", "N")

        ' The branch runs when news display is on, Run is "N", and the stored date equals today's
        ' short date string. It sets Run to "Y", so on later ticks the condition fails until Run
        ' changes again.
        If bancodedados.MostrarNovidades = True And _Run = "N" And Now.ToShortDateString.ToString = _DataIni Then
            modINI.WriteIni(Licensas.ArquivoINI, "Novidades", "DateTime", Now.ToShortDateString)
            modINI.WriteIni(Licensas.ArquivoINI, "Novidades", "Run", "Y")
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub LinkLabelRegistro_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelRegistro.LinkClicked

    End Sub

    Private Sub LnkRegistrar_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub RegistrarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RegistrarToolStripMenuItem.Click

        ' The IDKey from the profile INI is the starting point. An empty key and the literal
        ' "<-->" are both treated as having no key.
        Dim _Chave As String = modINI.ReadIni(Licensas.Perfil, "Registro", "IDKey", "")

        Dim _ChaveRegistro As String = ""
        Dim _Empresa As String = ""
        Dim _Email As String = ""
        Dim _Nome As String = ""


        'PEGAR CHAVE 
        If _Chave <> "" And _Chave <> "<-->" Then

            ' The encrypted key is kept in Licensas.Registrado and written to SRKey. That makes
            ' the SRKey check below non-empty, so the registration dialog is skipped.
            Licensas.Registrado = bancodedados.Encriptacao.EncryptData(_Chave)
            modINI.WriteIni(Licensas.Perfil, "Registro", "SRKey", Licensas.Registrado)

        ElseIf _Chave = "" Then

            'chave não foi gerada
        End If


        'PEGA A CHAVE GRAVADA NO INI CASO O PROGRAMA NÂO TENHA SIDO EXECUTADO PELO INSTALER
        Dim _VerifcRegistro As String = modINI.ReadIni(Licensas.Perfil, "Registro", "SRKey", "")

        ' The registration dialog appears only when no SRKey is stored.
        If _VerifcRegistro = "" Then

            Dim frmReg As New FrmRegistrar
            Dim _Resultado As DialogResult = frmReg.ShowDialog

            If _Resultado = DialogResult.OK Then

                ' On OK, an entry is written only if a key was typed. Name, email and company go
                ' in as plain text, and the key is encrypted before saving.
                If frmReg.txtChave.Text.Trim <> "" Then

                    _ChaveRegistro = frmReg.txtChave.Text.Trim

                    modINI.WriteIni(Licensas.Perfil, "Registro", "NaoExibir", "Não")
                    modINI.WriteIni(Licensas.Perfil, "Registro", "Nome", frmReg.txtNome.Text.Trim)
                    modINI.WriteIni(Licensas.Perfil, "Registro", "Email", frmReg.txtEmail.Text.Trim)
                    modINI.WriteIni(Licensas.Perfil, "Registro", "Empresa", _Empresa)
                    modINI.WriteIni(Licensas.Perfil, "Registro", "SRKey", bancodedados.Encriptacao.EncryptData(_ChaveRegistro))

                End If

            ElseIf _Resultado = DialogResult.Abort Then
                Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), "Já existe outra licença ativa, entre em contato conosco!", False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                Dim Site As New Process
                Dim SiteIS As New ProcessStartInfo(bancodedados.LinkSite & "/softwares/liberacaoinstalacao.php?idprograma=" & bancodedados.CodigoPrograma)
                SiteIS.WindowStyle = ProcessWindowStyle.Maximized
                SiteIS.Verb = "open"

                Site.StartInfo = SiteIS
                Site.Start()
            End If
        Else

            If Licensas.lSerialKeyErrado = True Or Licensas.lAddonsErrado = True Then

            Else

            End If
        End If
    End Sub

    Private Sub LnkUsuarioConectado_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkUsuarioConectado.LinkClicked

    End Sub

    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        ' WinForms does not select a node on right-click by itself. Selecting the node under the
        ' cursor here makes the context menu act on that node.
        Me.TreeView1.SelectedNode = Me.TreeView1.GetNodeAt(Me.TreeView1.PointToClient(MousePosition))
        Dim HitTestInfo As TreeNode = Me.TreeView1.GetNodeAt(e.X, e.Y)
        Dim IsSub As Boolean = False

        If Not IsNothing(HitTestInfo) Then
            ' Nodes whose Tag starts with "SUB" (ignoring case) are marked for the group menu.
            IsSub = IIf(Mid(HitTestInfo.Tag, 1, 3).ToUpper = "SUB", True, False)
        End If

        ' An empty area gets MenuArvore and "SUB" nodes get MenuGrupos. Any other node keeps
        ' whichever menu was last assigned.
        If Me.TreeView1.SelectedNode Is Nothing Then
            Me.TreeView1.ContextMenuStrip = MenuArvore
        Else
            If (IsSub = True) Then Me.TreeView1.ContextMenuStrip = MenuGrupos
        End If
    End Sub

    Private Sub ControleTab_QueryContinueDrag(sender As Object, e As QueryContinueDragEventArgs) Handles ControleTab.QueryContinueDrag
        ' While the left button is held, the drag continues with the SizeAll cursor. Releasing the
        ' button anywhere cancels the drag and detaches the selected page into its own window.
        If Control.MouseButtons <> MouseButtons.Left Then

            If Control.MousePosition.X = 2 And Control.MousePosition.Y = 0 Then
            End If
            e.Action = DragAction.Cancel


            Dim selected = ControleTab.SelectedTab.Name
            ' The page name is split after its first "#". For "grupo#15#abc", selectedTwo is
            ' "15#abc" and the part before the next "#" gives 15 for VerificaDimensao.
            Dim selectedTwo As String = Mid(selected, InStr(selected, "#") + 1, Len(selected))
            'valores padrao
            Dim _Altura As Integer = 800
            Dim _Largura As Integer = 600
            Dim _WindowsState As Integer = 0


            If InStr(selectedTwo, "#") > 0 Then
                'verificar se a nova tab e redimensionamento da tela
                Dim _TabAtual As Integer = Mid(selectedTwo, 1, InStr(selectedTwo, "#") - 1)

                Dim _ResultDimensaoTela() As String = bancodedados.VerificaDimensao(_TabAtual)
                ' Index 0 of the result goes to _Largura and index 1 to _Altura. If either is 0,
                ' the state becomes 2, which is FormWindowState.Maximized.
                _Altura = _ResultDimensaoTela(1)
                _Largura = _ResultDimensaoTela(0)

                If _ResultDimensaoTela(0) = 0 Or _ResultDimensaoTela(1) = 0 Then
                    _WindowsState = 2
                End If
            End If


            Dim new_form As New Form()

            ' Size takes width first, so _Altura is used as the width. With the defaults, the
            ' window is 800 wide by 600 tall.
            new_form.Size = New Size(_Altura, _Largura)

            new_form.StartPosition = FormStartPosition.CenterScreen
            new_form.Location = MousePosition
            new_form.Text = ControleTab.SelectedTab.Text
            new_form.Icon = Me.Icon
            new_form.WindowState = _WindowsState

            Dim sub_tc As New TabControl
            sub_tc.Dock = DockStyle.Fill
            ' Adding the page to sub_tc takes it out of ControleTab, because a control can have
            ' only one parent.
            sub_tc.TabPages.Add(ControleTab.SelectedTab)
            ' Flat buttons with a fixed item height of 1 shrink the tab strip to almost nothing,
            ' so the single page fills the window.
            sub_tc.Appearance = TabAppearance.FlatButtons
            sub_tc.ItemSize = New Size(0, 1)
            sub_tc.SizeMode = TabSizeMode.Fixed
            sub_tc.SelectedTab.BorderStyle = BorderStyle.None

            'Remove borda TAB
            sub_tc.Region = New Region(New System.Drawing.RectangleF(0, -HTLEFT, Me.Width, Me.Height))
            ' The first control whose name contains "painel" is hidden while detached, and
            ' sub_form_FormClosing shows it again.
            For Each o As Control In sub_tc.TabPages.Item(0).Controls
                If o.Name.ToLower.Contains("painel") Then
                    o.Visible = False
                    Exit For
                End If
            Next


            new_form.Controls.Add(sub_tc)
            ' These handlers tie the window's closing to reattaching the page and its resizing to
            ' refitting the page.
            AddHandler new_form.FormClosing, AddressOf sub_form_FormClosing
            AddHandler new_form.Resize, AddressOf new_form_Resize

            new_form.Show()
            ' The cursor set during the drag is reset once the page is detached.
            Me.Cursor = Cursors.Default
        Else
            e.Action = DragAction.Continue
            Me.Cursor = Cursors.SizeAll
        End If
    End Sub

    Private Sub ControleTab_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles ControleTab.GiveFeedback
        ' With default cursors turned off, the Me.Cursor value set in
        ' ControleTab_QueryContinueDrag is what shows during the drag.
        e.UseDefaultCursors = False
    End Sub

    Private Sub HistóricoDeAtualizaçõesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HistóricoDeAtualizaçõesToolStripMenuItem.Click
        FrmHistoricoUpdate.ShowDialog()
    End Sub

    Private Sub BtnPreferencias_Click(sender As Object, e As EventArgs) Handles BtnPreferencias.Click
        Preferencias()
    End Sub

    Private Sub BtnNovoGroup_Click(sender As Object, e As EventArgs) Handles BtnNovoGroup.Click
        CriarNovoGrupo()
    End Sub

    Private Sub BtnNovoServidor_Click(sender As Object, e As EventArgs) Handles BtnNovoServidor.Click
        ComputadoresToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub BtnNovaImpressora_Click(sender As Object, e As EventArgs) Handles BtnNovaImpressora.Click
        ImpressorasToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub Preferencias()
        ' The dialog opens with saving disabled. Only an OK result copies its four checkboxes to
        ' the toolbar buttons' visibility.
        Dim preferencias As New FrmPrefrencias

        With preferencias
            .BtnSalvar.Enabled = False
        End With

        If preferencias.ShowDialog = DialogResult.OK Then
            BtnPlugins.Visible = preferencias.ChkMostrarProgramas.Checked
            BtnAtalhosRapidos.Visible = preferencias.ChkMostrarAtalhos.Checked
            BtnPlayerMp3.Visible = preferencias.ChkMostrarPlayer.Checked
            BtnMenuIdiomas.Visible = preferencias.ChkMostrarIdioma.Checked
        End If
    End Sub

    Private Sub ManutencaoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManutencaoToolStripMenuItem.Click
        ' Each maintenance entry point triggers MnuManutencao, so the maintenance logic lives in
        ' one handler.
        MnuManutencao.PerformClick()
    End Sub

    Private Sub ManutencaoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ManutencaoToolStripMenuItem1.Click
        MnuManutencao.PerformClick()
    End Sub

    Private Sub ManutencaoToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ManutencaoToolStripMenuItem2.Click
        MnuManutencao.PerformClick()
    End Sub

    Private Sub BtnManutencao_Click(sender As Object, e As EventArgs) Handles BtnManutencao.Click
        MnuManutencao.PerformClick()
    End Sub

#Region "Clearning color"
    ''' <summary>
    ''' Every node at every depth is reset to the tree's own background color by recursing from each
    ''' root.
    ''' </summary>
    Public Sub UnsetColor(ByVal TV As TreeView)

        For Each TN As TreeNode In TV.Nodes
            UnsetColorRecursion(TN, TV.BackColor)
        Next

    End Sub

    Public Sub UnsetColorRecursion(ByVal TN As TreeNode, ByVal BGcolor As Color)

        ' The node is recolored first, then its children are walked depth-first with the same
        ' color.
        TN.BackColor = BGcolor

        For Each TNsub As TreeNode In TN.Nodes
            UnsetColorRecursion(TNsub, BGcolor)
        Next

    End Sub
#End Region

#Region "locating node"
    Private Sub FindByText()

        ' Each root node is passed to FindRecursive in order.
        For Each TN As TreeNode In TreeView1.Nodes

            FindRecursive(TN)

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Exchanges the positions of two tab pages of ControleTab.
    ''' </summary>
    Private Sub SwapTabPages(ByVal tp1 As TabPage, ByVal tp2 As TabPage)
        ' Both indexes are read before either assignment, so the second assignment uses tp2's
        ' original position.
        Dim Index1 As Integer = ControleTab.TabPages.IndexOf(tp1)
        Dim Index2 As Integer = ControleTab.TabPages.IndexOf(tp2)
        ControleTab.TabPages(Index1) = tp2
        ControleTab.TabPages(Index2) = tp1
    End Sub

    ''' <summary>
    ''' Closing a detached window puts its page back into ControleTab, with the panel that the
    ''' detach hid shown again, and selects it.
    ''' </summary>
    Private Sub sub_form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Dim frm As Form = CType(sender, Form)
        ' ToList copies are enumerated because adding a page to ControleTab removes it from
        ' sub_tc, which would change the collection during a direct loop.
        For Each sub_tc As TabControl In frm.Controls.OfType(Of TabControl).ToList
            For Each pagina As TabPage In sub_tc.TabPages.Cast(Of TabPage).ToList
                For Each o As Control In pagina.Controls
                    If o.Name.ToLower.Contains("painel") Then
                        o.Visible = True
                        Exit For
                    End If
                Next
                ' Each page is appended at the end of the strip and selected, so the last page
                ' moved back ends up active.
                ControleTab.TabPages.Add(pagina)
                ControleTab.SelectedTab = pagina
            Next
        Next
    End Sub

    ''' <summary>
    ''' Keeps the page of a detached window filling the window after a resize.
    ''' </summary>
    Private Sub new_form_Resize(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Form)
        For Each sub_tc As TabControl In frm.Controls.OfType(Of TabControl)
            ' The page's Region is reset to the full client area, which keeps the whole page
            ' visible after each resize.
            sub_tc.Region = New Region(New RectangleF(0, 0, frm.ClientSize.Width, frm.ClientSize.Height))
        Next
    End Sub

End Class
