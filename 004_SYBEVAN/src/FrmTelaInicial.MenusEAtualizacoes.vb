' Handles the main form's menus, shortcut keys, tree clicks, combo selections and the update
' check. Each choice ends in opening, focusing, reconnecting or closing tabs in ControleTab, or in
' a dialog or an external process. Tabs, combo items and lblBotaoClicado carry keys of the form
' "type#code", and the handlers split them at the first "#" to get the item type and its code,
' which then go to ConectarDispositivo, the edit forms or the queries. Database reads go through
' OleDb with CONNECTION_STRING and positional "?" parameters, and errors there are logged by
' ErrorLogs and shown with Popup. Option Compare Text makes the = and <> string comparisons in
' this file case-insensitive.
Option Compare Text
Imports System.IO
Imports System.Net
Imports System.Data.OleDb

Partial Public Class FrmTelaInicial
    Inherits Form

    ''' <summary>
    ''' Closes the selected tab and opens its connection again, but only if the user confirms.
    ''' </summary>
    Private Sub MnuReconectar_Click(sender As Object, e As EventArgs) Handles mnuReconectar.Click
        If ControleTab.TabPages.Count = 0 Then Exit Sub
        Dim Tag As String = ControleTab.SelectedTab.Tag
        Dim TituloConexao As String = ControleTab.SelectedTab.Text
        ' The tag must contain "#". With none, InStr returns 0 and Mid is given a length of -1,
        ' which raises an ArgumentException.
        Dim ChaveDispositivo As String = Mid(Tag, 1, InStr(Tag, "#", CompareMethod.Text) - 1)
        Dim CodigoDispositivo As String = Mid(Tag, InStr(Tag, "#", CompareMethod.Text) + 1, Len(Tag))
        Dim ConexaoGrafica2 As String = Mid(Tag, InStr(Tag, "#", CompareMethod.Text) + 1, Len(Tag))
        ' For a tag "dispositivos#12#True", CodigoDispositivo is "12#True" and the text after the
        ' second "#" is "True", so the reconnect starts full screen. With a single "#", InStr
        ' returns 0 here, so full screen is chosen only when all the text after that "#" reads
        ' "true" in any case.
        Dim ConexaoIniciarTelaCheia As String = Mid(ConexaoGrafica2, InStr(ConexaoGrafica2, "#", CompareMethod.Text) + 1, Len(ConexaoGrafica2))
        Dim IniciarTelaCheia As Boolean = IIf(ConexaoIniciarTelaCheia.ToLower = "true", True, False)

        ' The reconnect runs only when the dialog returns OK. The title joins a translated text
        ' with the tab's caption.
        Dim RespostaMsg As DialogResult = TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007") & " - " & TituloConexao, Idiomas._DesejaReconectar, True, True, "", My.Resources.ajuda, 314, 153, "finalizar")
        If RespostaMsg = DialogResult.OK Then

            ' Only the first tab with a matching tag is removed. Exit For is needed because
            ' RemoveAt shifts later tabs down while the loop's upper bound stays fixed, so going
            ' on could index past the end.
            For Fechar As Integer = 0 To ControleTab.TabPages.Count - 1
                If Tag.ToUpper = ControleTab.TabPages.Item(Fechar).Tag Then
                    ControleTab.TabPages().RemoveAt(Fechar)
                    Exit For
                End If
            Next
            Call ConectarDispositivo(CodigoDispositivo, Tag, False, 0, IniciarTelaCheia, False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit form that matches the selected tab's type, with Save and Delete disabled. The
    ''' code goes into lblCodigo and the action label is set to "alterar" before Timer1 is enabled
    ''' and the modal dialog is shown.
    ''' </summary>
    Private Sub PropriedadesToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles PropriedadesToolStripMenuItem1.Click
        If ControleTab.TabPages.Count = 0 Then Exit Sub

        Dim Tag As String = ControleTab.SelectedTab.Tag
        Dim TipoAtivo As String = Mid(Tag, 1, InStr(Tag, "#", CompareMethod.Text) - 1)
        ' The text after the first "#" is converted implicitly to Integer, so a non-numeric code
        ' part raises an InvalidCastException. Types other than the three checked below do
        ' nothing.
        Dim Codigo As Integer = Mid(Tag, InStr(Tag, "#", CompareMethod.Text) + 1, Len(Tag))

        If TipoAtivo.ToLower = "impressoras" Then
            Dim Frm As New FrmImpressoras
            With Frm
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Codigo
                .Timer1.Enabled = True
                .ShowDialog()
            End With

        ElseIf TipoAtivo.ToLower = "dispositivos" Then
            Dim Frm As New FrmDispositivos
            With Frm
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Codigo
                .Timer1.Enabled = True
                .ShowDialog()
            End With

        ElseIf TipoAtivo.ToLower = "computadores" Then
            Dim Frm As New FrmComputadores
            With Frm
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = Codigo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        End If
    End Sub

    Private Sub BtnAjudaAtualizar_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Call VerificarPorAtualizacoes()
    End Sub
    Private Sub BtnAjudaConteudo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Call AjudaConteudo()
    End Sub
    ''' <summary>
    ''' Looks for ajuda.pdf in the startup folder's subfolder named by the current language's "key"
    ''' entry and opens it maximized with the shell "open" verb. If the file is missing, it shows an
    ''' error message instead. The help link and F1 both call it.
    ''' </summary>
    Private Sub AjudaConteudo()
        Dim pasta As String = TraduzirXML.LocalizarIdioma(Idiomas._IdiomaPadrao, "key")
        Dim NomeArquivo As String = Application.StartupPath & "\" & pasta & "\" & "ajuda.pdf"
        If File.Exists(NomeArquivo) Then
            Dim ProcessoAjuda As New Process()
            Dim Ajuda As New ProcessStartInfo(NomeArquivo) With {.WindowStyle = ProcessWindowStyle.Maximized, .Verb = "open"}
            ProcessoAjuda.StartInfo = Ajuda
            ProcessoAjuda.Start()
        Else
            Call TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._ArquivoAjudaNaoExiste, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
        End If
    End Sub

    ''' <summary>
    ''' On a right click, chooses the context menu from the node under the cursor, based on its
    ''' level and on whether its tag starts with "SUB" in any case. A click on empty space only
    ''' makes the rename item visible.
    ''' </summary>
    Private Sub TreeView1_MouseClick(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseClick
        If e.Button = MouseButtons.Right Then
            RenomearToolStripMenuItem.Visible = True
            Dim t1 As TreeNode = TreeView1.GetNodeAt(e.X, e.Y)
            If t1 Is Nothing Then Exit Sub
            Dim IsSubGrupo As Boolean = IIf(Mid(t1.Tag, 1, 3).ToUpper = "SUB", True, False)

            Dim pointResult As Point = New Point(e.X, e.Y)
            If t1 IsNot Nothing Then 'se o item existir, seleciona o item selecionado
                TreeView1.SelectedNode = t1

                If IsSubGrupo = True Then
                    GrupoToolStripMenuItem1.Enabled = False
                    TreeView1.ContextMenuStrip = MenuGrupos
                Else
                    TreeView1.ContextMenuStrip = MenuArvore
                End If

            End If

            ' Top-level nodes whose tag contains "clouddriveapp" or "editorsql" get MenuArvore.
            ' Other top-level nodes and level-1 subgroups get MenuGrupos, shown at once at the
            ' click point, with GrupoToolStripMenuItem1 enabled only for the top level. Other
            ' level-1 nodes get MenuBotoes, and deeper nodes keep the menu chosen above.
            If t1.Level = 0 Then

                'Se for um item do programa, não irá exibir os grupos
                If t1.Tag.ToString.ToLower.Contains("clouddriveapp") Or t1.Tag.ToString.ToLower.Contains("editorsql") Then
                    MenuGrupos.Hide()
                    TreeView1.ContextMenuStrip = MenuArvore
                Else
                    GrupoToolStripMenuItem1.Enabled = True
                    MenuGrupos.Show(TreeView1, pointResult)
                    TreeView1.ContextMenuStrip = MenuGrupos
                End If

            ElseIf t1.Level = 1 And IsSubGrupo = True Then 'subgrupos
                MenuArvore.Hide()
                TreeView1.ContextMenuStrip = Nothing
                MenuGrupos.Show(TreeView1, pointResult)
                GrupoToolStripMenuItem1.Enabled = False
                TreeView1.ContextMenuStrip = MenuGrupos
            ElseIf t1.Level = 1 Then 'computadores, impressoras, dispositivos
                MenuGrupos.Hide()
                TreeView1.ContextMenuStrip = MenuBotoes
            End If

        End If
    End Sub
    ''' <summary>
    ''' Turns on label editing for the whole tree and starts editing the selected node. A node must
    ''' be selected, which the right-click handler does.
    ''' </summary>
    Private Sub RenomearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenomearToolStripMenuItem.Click
        TreeView1.LabelEdit = True
        TreeView1.SelectedNode.BeginEdit()
    End Sub
    ''' <summary>
    ''' Maps shortcut keys to existing menu items and buttons through PerformClick, so each shortcut
    ''' runs the same handler as its item. Ctrl+Delete clears every tab after confirmation, and
    ''' Ctrl+Shift+R leaves the handler without doing anything.
    ''' </summary>
    Private Sub FrmTelaInicial_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F3 Then
            ComputadoresToolStripMenuItem1.PerformClick()
        ElseIf e.KeyCode = Keys.F4 Then
            ImpressorasToolStripMenuItem1.PerformClick()
        ElseIf e.KeyCode = Keys.F6 Then
            OutrosDispositivosToolStripMenuItem1.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            AjudaConteudo()
        ElseIf e.Control = True And e.KeyCode = Keys.Delete Then
            If ControleTab.TabPages.Count > 0 Then
                Dim Fechar As DialogResult = TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaFecharTodasJanelas, True, True, "", My.Resources.ajuda, 314, 153, "finalizar")
                If Fechar = DialogResult.OK Then
                    ControleTab.TabPages.Clear()
                End If
            End If
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.M Then
            MnuManutencao.PerformClick()
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.V Then
            btnViewExterno.PerformClick()
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.X Then
            ExibirOcultarBarraDeStatusToolStripMenuItem.PerformClick()
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.J Then
            btnJanelasFechar.PerformClick()
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.P Then
            Call Preferencias()
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.R Then
            Exit Sub
        ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.F9 Then
            ' From here on, any error from showing the capture form is ignored instead of leaving
            ' the key handler.
            On Error Resume Next
            FrmCapturarTela.Show()
        End If
    End Sub
    Private Sub BtnMenu_Click(sender As Object, e As EventArgs) Handles btnMenu.Click

    End Sub
    ''' <summary>
    ''' Rebuilds the tree from scratch. Every node is cleared, ListarGrupos refills the tree for the
    ''' given group tag, and then ListaTodosDispositivos runs with an empty argument. The refresh
    ''' button passes an empty group tag.
    ''' </summary>
    Public Sub AtualizarListagem(ByVal GrupoTag As String)
        TreeView1.Nodes.Clear()
        Call dispositivos.ListarGrupos(TreeView1, ControleTab, "", GrupoTag, True, 0, 1)
        Call ListaTodosDispositivos("")
    End Sub
    Private Sub BtnAtualizarLista_Click(sender As Object, e As EventArgs) Handles btnAtualizarLista.Click
        Call AtualizarListagem("")
    End Sub

    Private Sub VerticalLabelMenu2_Click(sender As Object, e As EventArgs)
        Call FecharMenuDispositivos(1, False)
    End Sub
    Private Sub VerticalLabelMenu1_Click(sender As Object, e As EventArgs)
        Call FecharMenuDispositivos(0, False)
    End Sub

    Private Sub MoverParaOutroGrupoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoverParaOutroGrupoToolStripMenuItem.Click
        ' An empty label stops the handler. Otherwise the label must hold a "type#code" key whose
        ' code part is numeric, since it is converted to Integer for FrmMoverGrupo.
        If lblBotaoClicado.Text = "" Then Exit Sub
        Dim Tag As String = lblBotaoClicado.Text
        Dim ChaveDispositivo As String = Mid(Tag, 1, InStr(Tag, "#", CompareMethod.Text) - 1)
        Dim CodigoDispositivo As Integer = Mid(Tag, InStr(Tag, "#", CompareMethod.Text) + 1, Len(Tag))
        Dim CancelarOperacao As Boolean = False

        Dim Frm As New FrmMoverGrupo
        With Frm
            .btnConfirmar.Enabled = False
            .LblCodigos.Text = ""
            .lblCodigo.Text = CodigoDispositivo
            .Timer1.Enabled = True
            .ShowDialog()
        End With
    End Sub

    Private Sub NotifyIcon1_MouseClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseClick
    End Sub

    Private Sub OcultarBarraDeStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OcultarBarraDeStatusToolStripMenuItem.Click
        ' Hides the status bar and unchecks its toggle item, so the two stay in step.
        StatusStrip1.Visible = False : ExibirOcultarBarraDeStatusToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' Index 0 of the program list opens the external-programs form and launches nothing. Any other
    ''' index looks up the programas row whose id is the item's key and starts that file through the
    ''' shell with its stored arguments, or shows an error if the file does not exist.
    ''' </summary>
    Private Sub CmbProgramas_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbProgramas.SelectionChangeCommitted
        Try
            If cmbProgramas.SelectedIndex = 0 Then FrmExternos.ShowDialog()
            If cmbProgramas.Items.Count > 0 And cmbProgramas.SelectedIndex > 0 Then
                Dim Comb As ComboTagLista = cmbProgramas.Items(cmbProgramas.SelectedIndex)
                Dim Chave As String = Comb.ItemData
                Using Conn As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                Dim strsql As String = ""
                Conn.Open()
                strsql = "SELECT * FROM programas WHERE id = ?"

                Dim Cmd As OleDbCommand = New OleDbCommand(strsql, Conn)
                ' CInt raises on a non-numeric key. That exception is caught below, logged and
                ' shown as a popup.
                Cmd.Parameters.AddWithValue("?", CInt(Chave))
                Using myReader As OleDbDataReader = Cmd.ExecuteReader()

                While myReader.Read
                    Dim CaminhoPrograma As String = myReader("programa").ToString
                    Dim ParametrosPrograma As String = myReader("parametros").ToString
                    If IO.File.Exists(CaminhoPrograma) Then
                        Dim Prog As New ProcessStartInfo With {
                            .FileName = CaminhoPrograma,
                            .Arguments = ParametrosPrograma,
                            .UseShellExecute = True,
                            .WindowStyle = ProcessWindowStyle.Normal}
                        Dim StartProg As Process = Process.Start(Prog)
                        ' After a launch, the list goes back to its first entry, so the next
                        ' launch is a fresh selection.
                        cmbProgramas.SelectedIndex = 0
                    Else
                        Call TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._ArquivoNaoExiste, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
                    End If
                End While
                myReader.Close() : Conn.Close()
                End Using
                End Using
            End If
        Catch ex As Exception
            Call ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    Private Sub BtnMenuPlugin_Click(sender As Object, e As EventArgs) Handles btnMenuPlugin.Click
        ' Widens the plugin panel to 275 pixels, shows the program combo and gives it focus.
        PainelPlugin.Width = 275 : btnMenuPlugin.Visible = False : lblPlugin.Visible = True : PainelComboPlugin.Visible = True
        cmbProgramas.Focus()
    End Sub

    Private Sub LblPlugin_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPlugin.LinkClicked
        btnMenuPlugin.Visible = True : lblPlugin.Visible = False : PainelComboPlugin.Visible = False
        ' Shrinks the panel one pixel at a time, from 275 back to 25, as a short collapse effect
        ' that runs on the UI thread.
        For w As Integer = 275 To 25 Step -1
            PainelPlugin.Width = w
        Next
    End Sub

    ''' <summary>
    ''' Selects the open tab whose Name equals the chosen item's key, ignoring case, or connects
    ''' anew if no tab matches. The key needs a "#", or the Mid call with a length of -1 raises an
    ''' ArgumentException.
    ''' </summary>
    Private Sub CmbTextoConexao_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbTextoConexao.SelectionChangeCommitted
        Dim ConexaoJaAberta As Boolean = False
        Dim Comb As ComboTagLista = cmbTextoConexao.Items(cmbTextoConexao.SelectedIndex)
        Dim Chave As String = Comb.ItemData
        Dim ChaveDispositivo As String = Mid(Chave, 1, InStr(Chave, "#", CompareMethod.Text) - 1)
        Dim CodigoDispositivo As String = Mid(Chave, InStr(Chave, "#", CompareMethod.Text) + 1, Len(Chave))

        For Each abas As Control In ControleTab.TabPages
            If abas.Name.ToLower = Comb.ItemData.ToLower Then
                ControleTab.SelectedTab = abas : ConexaoJaAberta = True : Exit For
            End If
        Next
        If ConexaoJaAberta = False Then Call ConectarDispositivo(CodigoDispositivo, Chave, False, 0, False, False)
    End Sub

    Private Sub LblUsuario_MouseDown(sender As Object, e As MouseEventArgs) Handles lblUsuario.MouseDown
        ' The window can be dragged by the user label only while it is not maximized.
        If e.Button = MouseButtons.Left And Me.WindowState <> FormWindowState.Maximized Then MoveForm()
    End Sub

    ''' <summary>
    ''' Gathers the device codes of the open tabs and loads their rows from equipamentos. It adds
    ''' one list item per row to FrmListaConexoes and then shows that dialog. Nothing happens when
    ''' no tab is open.
    ''' </summary>
    Private Sub FecharTodasAsJanelasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FecharTodasAsJanelasToolStripMenuItem.Click
        If ControleTab.TabPages.Count > 0 Then
            Dim Frm As New FrmListaConexoes
            With Frm
                .ListView1.Items.Clear()
                Dim strCodigos As String = ""
                For Each abas As Control In ControleTab.TabPages
                    'Verifica se .Sybevan Drive não está na listagem
                    If abas.Tag.ToString.ToLower.Contains("clouddrive") = False Then strCodigos &= Mid(abas.Tag, CInt(abas.Tag.IndexOf("#") + 2), _SettingsSysMenuID).Split("#"c)(0) & ","
                Next

                ' Drops the trailing comma, so tabs that yield codes 12 and 7 give "12,7". The
                ' handler then stops if the list is empty or contains any of the keywords below,
                ' so only lists free of them reach the query.
                If strCodigos <> "" Then strCodigos = Mid(strCodigos, 1, strCodigos.Length - 1)

                'verifica se algo foi acessado
                If strCodigos = "" Or strCodigos.ToLower.Contains("editorsql") Or
                strCodigos.ToLower.Contains("google") Or
                strCodigos.ToLower.Contains("mega") Or
                strCodigos.ToLower.Contains("amazon") Or
                strCodigos.ToLower.Contains("onedrive") Or
                strCodigos.ToLower.Contains("gcrdrive") Or
                strCodigos.ToLower.Contains("dropbox") Then Exit Sub

                Using Conn As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                Dim strsql As String = ""
                Dim Status As String = ""
                Dim Codigos() As String = strCodigos.Split(","c)
                ' Builds one "?" per code so that each id is bound as its own parameter. OleDb
                ' binds parameters by position, so the AddWithValue calls must follow the same
                ' order. For "12,7" the SQL ends with "id in (?,?)", and only rows with D_E_L_E_T_
                ' = 'N' are listed.
                strsql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id in (" & String.Join(",", Enumerable.Repeat("?", Codigos.Length)) & ")"
                Conn.Open()
                Dim Cmd As OleDbCommand = New OleDbCommand(strsql, Conn)
                For Each Codigo As String In Codigos
                    Cmd.Parameters.AddWithValue("?", CInt(Codigo))
                Next
                Using myReader As OleDbDataReader = Cmd.ExecuteReader()
                Do While myReader.Read
                    Dim Cod As String = myReader("ID").ToString
                    Dim Titulo As String = myReader("Titulo").ToString
                    Dim tags As String = myReader("tipo").ToString
                    Dim Servidor As String = myReader("endereco").ToString
                    Dim Localizacao As String = myReader("localizacao").ToString
                    Dim Descricao As String = myReader("descricao").ToString
                    Dim ImgServer As String = myReader("imagem").ToString
                    Dim icone As Integer = CodigoImagem(ListaImagens24x24, ImgServer)
                    ' Printers get a 64x64 online or offline icon and a status word for the
                    ' tooltip. The ping runs only when VerificarOnline is set; otherwise printers
                    ' are shown as offline. Computers keep the icon matched from their stored
                    ' image name and get an empty status.
                    If tags.ToLower = "impressoras" Or tags.ToLower.Contains("impress") Then
                        If VerificarOnline = True Then
                            If PingOnline(Servidor, 0) = True Then
                                icone = CodigoImagem(ListaImagens64x64, "impressora1") : Status = " Online "
                            Else
                                icone = CodigoImagem(ListaImagens64x64, "impressora2") : Status = " Offline "
                            End If
                        Else
                            icone = CodigoImagem(ListaImagens64x64, "impressora2") : Status = " Offline "
                        End If
                    ElseIf tags.ToLower.Contains("computador") Then
                        icone = icone : Status = ""
                    End If
                    ' Each item stores the "type#code" key in its Tag, in the same format as the
                    ' tab tags. The tooltip adds location and description lines only when those
                    ' values are not empty.
                    Dim item1 As New ListViewItem With {.Text = Titulo, .Tag = tags & "#" & Cod,
                    .ImageIndex = icone,
                    .ToolTipText = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10001") & vbNewLine & vbNewLine &
                    Idiomas._Servidor & ": " & Servidor & Status & vbNewLine &
                    IIf(Localizacao = "", "", Idiomas._Localizacao & ": " & Localizacao & vbNewLine) &
                    IIf(Descricao = "", "", Idiomas._Descricao & ": " & Descricao & vbNewLine) & vbNewLine & Idiomas._BotaoDireitoDetalhes}
                    .ListView1.Items.Add(item1)
                Loop
                myReader.Close()
                End Using
                Conn.Close()
                End Using
                ' The dialog is modal. The reader and the connection are already closed.
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Index 0 of the search list is ignored. For any other item, an open tab whose tag equals the
    ''' key is selected. Otherwise focus moves to the tabs, the search text is reset to a space and
    ''' the item is connected, except for keys of type "CONEXOES", which only get that reset. An
    ''' item with an empty key only resets the text.
    ''' </summary>
    Private Sub CmbTextoPesquisa_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbTextoPesquisa.SelectionChangeCommitted
        Dim ConexaoJaAberta As Boolean = False

        If cmbTextoPesquisa.SelectedIndex > 0 Then
            Dim Comb As ComboTagLista = cmbTextoPesquisa.Items(cmbTextoPesquisa.SelectedIndex)
            Dim DescricaoCod As String = Comb.Name
            Dim Chave As String = Comb.ItemData
            If Chave <> "" Then
                Dim ChaveDispositivo As String = Mid(Chave, 1, InStr(Chave, "#", CompareMethod.Text) - 1)
                Dim CodigoDispositivo As String = Mid(Chave, InStr(Chave, "#", CompareMethod.Text) + 1, Len(Chave))
                For Each abas As Control In ControleTab.TabPages
                    If abas.Tag.ToUpper = Chave Then
                        ControleTab.SelectedTab = abas : ConexaoJaAberta = True : Exit For
                    End If
                Next

                If ConexaoJaAberta = False Then
                    ControleTab.Focus() : cmbTextoPesquisa.Text = " "

                    If ChaveDispositivo.ToUpper = "CONEXOES" Then
                    Else
                        Call ConectarDispositivo(CodigoDispositivo, Chave, False, 0, False, False)
                    End If
                End If
            Else
                cmbTextoPesquisa.Text = " "
            End If
        End If
    End Sub

    Private Sub BtnPesquisaRapida_MouseDown(sender As Object, e As MouseEventArgs) Handles btnPesquisaRapida.MouseDown
        If e.Button = MouseButtons.Left Then
            MenusPesquisaRapida.Hide()
            ' Converts the screen mouse position into btnMenu client coordinates, because Show
            ' places the menu relative to btnMenu, so the menu opens at the cursor.
            Dim pointResult As Point = btnMenu.PointToClient(New Point(Control.MousePosition.X, Control.MousePosition.Y))
            MenusPesquisaRapida.Show(btnMenu, pointResult)
        End If
    End Sub

    Private Sub SairToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem1.Click
        Me.Close()
    End Sub

    Private Sub VerificarPorAtualizaçãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerificarPorAtualizaçãoToolStripMenuItem.Click
        Call VerificarPorAtualizacoes()
    End Sub
    ''' <summary>
    ''' Downloads the published version text, compares it with Application.ProductVersion, and then
    ''' either reports that the program is current or offers to open the download page through the
    ''' shell. Any error, such as a failed request, is logged and shown as a popup.
    ''' </summary>
    Private Sub VerificarPorAtualizacoes()
        Dim url As String = LinkSite & "/softwares/downloads/sybevan/versao_sybevan_c.inf"
        Dim urlgrid As String = LinkSite & "/softwares/downloads/sybevan/versao_sybevan_g.inf"
        Dim localFile As String = Application.StartupPath & "\" & "versao.txt"
        Dim textoVersao As String = Application.ProductVersion
        Dim Text As String = "", textgrid As String = ""
        Try
            Dim request As WebRequest = WebRequest.Create(url)
            Dim response As WebResponse = request.GetResponse()
            Dim data As Stream = response.GetResponseStream()
            Dim reader As New StreamReader(data)
            Text = reader.ReadToEnd()
            reader.Close() : response.Close()

            Dim atualizacao01 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10001")
            Dim atualizacao02 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10002")
            Dim atualizacao03 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10003")
            Dim atualizacao04 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10004")
            Dim atualizacao05 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10005")
            Dim atualizacao06 As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "atualizacao", "10006")

            ' The versions are compared part by part as numbers, a missing part counting as 0 and
            ' the build text after "+" left out. A server version at or before the installed
            ' version counts as up to date.
            Dim partesInstalada() As String = textoVersao.Split("+"c)(0).Split("."c)
            ' For example, installed "2.5.0+abc" gives parts 2, 5 and 0, and a server text "2.10"
            ' gives 2 and 10. The first parts tie, then 5 against 10 gives -1, so the update is
            ' offered. Val reads the leading number of each part, so an empty or non-numeric part
            ' counts as 0.
            Dim partesServidor() As String = Text.Trim.Split("."c)
            Dim comparacao As Integer = 0
            For parte As Integer = 0 To Math.Max(partesInstalada.Length, partesServidor.Length) - 1
                comparacao = Val(If(parte < partesInstalada.Length, partesInstalada(parte), "0")).CompareTo(Val(If(parte < partesServidor.Length, partesServidor(parte), "0")))
                If comparacao <> 0 Then Exit For
            Next
            If comparacao >= 0 Then
                Call TelaMensagem(Me, atualizacao01, atualizacao02 & vbNewLine & atualizacao03 & ": " & textoVersao & textgrid & vbNewLine & atualizacao04 & ": " & Text.ToString, False, True, "Ok", My.Resources.confirmar64x64, 314, 160, "finalizar")
            Else
                Dim deseja As DialogResult = TelaMensagem(Me, atualizacao01, atualizacao06 & vbNewLine & atualizacao03 & ": " & textoVersao & textgrid & vbNewLine & atualizacao04 & ": " & Text.ToString & vbNewLine & vbNewLine & atualizacao05, True, True, "", My.Resources.ajuda64x64, 314, 160, "finalizar")
                If deseja = DialogResult.OK Then
                    Dim ProcessoAjuda As New Process()
                    Dim Atualizar As New ProcessStartInfo(LinkSite + "/sdm_downloads/gerenciador-de-conexao-remota/") With {.WindowStyle = ProcessWindowStyle.Maximized, .Verb = "open"}
                    ProcessoAjuda.StartInfo = Atualizar
                    ProcessoAjuda.Start()
                End If
            End If
        Catch ex As Exception
            Call ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._ErroVerificarAtualizacao, ex.Message, "erro64x64")
        End Try
    End Sub
    Private Sub CapturarImagensToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CapturarImagensToolStripMenuItem.Click
        ' Any error from showing the capture form is ignored, so the menu click does not raise.
        On Error Resume Next
        FrmCapturarTela.Show()
    End Sub
    Private Sub ProgramaExternosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgramaExternosToolStripMenuItem.Click
        On Error Resume Next
        FrmExternos.ShowDialog()
    End Sub
    ''' <summary>
    ''' Minimizing also resets the maximize item to its maximize caption and icon. The window is
    ''' then not maximized, so the item's next click maximizes it.
    ''' </summary>
    Private Sub MinimizarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimizarToolStripMenuItem.Click
        Me.WindowState = FormWindowState.Minimized
        MaximizarToolStripMenuItem.Text = Idiomas._btnMaximize
        MaximizarToolStripMenuItem.Image = My.Resources.Maximize
    End Sub
    ''' <summary>
    ''' Toggles between maximized and normal, and swaps the item's caption and icon to name the next
    ''' action.
    ''' </summary>
    Private Sub MaximizarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MaximizarToolStripMenuItem.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            MaximizarToolStripMenuItem.Text = Idiomas._btnMaximize
            MaximizarToolStripMenuItem.Image = My.Resources.Maximize
        Else
            Me.WindowState = FormWindowState.Maximized
            MaximizarToolStripMenuItem.Text = Idiomas._btnRestore
            MaximizarToolStripMenuItem.Image = My.Resources.Restore
        End If
    End Sub
    Private Sub SobreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SobreToolStripMenuItem.Click
        FrmSobre.ShowDialog()
    End Sub

    Private Sub BtnMenu_MouseDown(sender As Object, e As MouseEventArgs) Handles btnMenu.MouseDown
        ' Se o botão for o direito
        If e.Button = MouseButtons.Right Then
            MenusPesquisaRapida.Hide()
            Dim pointResult As Point = New Point(0, 0)
            MenuBotaoMenu.Show(btnMenu, pointResult)
        Else
            MenusPesquisaRapida.Hide() : MenuBotaoMenu.Hide()
            Dim pointResult As Point = New Point(0, 0)
            MenuDeMenus.Show(btnMenu, pointResult)
        End If
    End Sub

    Private Sub PreferênciasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreferênciasToolStripMenuItem.Click
        Call Preferencias()
    End Sub
End Class
