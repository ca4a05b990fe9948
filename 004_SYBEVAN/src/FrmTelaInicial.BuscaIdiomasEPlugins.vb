' Implements part of the main window's behaviour: it highlights matches in the folder tree, shows
' a placeholder in the search box, and relays toolbar buttons to existing menu items. It also
' builds the language menus from every XML file in one folder, lists plugin programs and recent
' connections from the database, and launches external programs. AjustarIdioma must set
' Idiomas._IdiomaPadrao before it calls TraduzirIdioma, because every translation step reads the
' language path from that value. Option Compare Text makes the = and <> string tests below
' case-insensitive, including the placeholder checks, but Contains and the ToLower comparisons
' ignore it.
Option Compare Text

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Tests only the descendants of tNode, never tNode itself, depth first, and only ever paints
    ''' matches. Earlier highlights stay until ClearBackColor resets them, so the Enter handler
    ''' clears before searching. An empty box instead resets the tree's own colours.
    ''' </summary>
    Private Sub FindRecursive(ByVal tNode As TreeNode)
        '-- BUSCA EM Arvore de pastas
        If TxtBuscaNode.Text = "" Then
            TreeView1.BackColor = Color.White
            TreeView1.ForeColor = Color.Black
        Else
            Dim childNode As TreeNode
            For Each childNode In tNode.Nodes
                ' Contains is unaffected by Option Compare Text, so lowering both sides is what
                ' makes the match case-insensitive; for example "Servidor" matches the text
                ' "serv".
                If childNode.Text.ToLower.Contains(TxtBuscaNode.Text.Trim.ToLower) Then
                    childNode.BackColor = Color.LightSteelBlue
                    TreeView1.ForeColor = Color.Black
                    ' EnsureVisible expands the ancestors and scrolls, so a match deep in a
                    ' collapsed folder still shows.
                    childNode.EnsureVisible()
                End If
                FindRecursive(childNode)
            Next
        End If
    End Sub

    ''' <summary>
    ''' ClearRecursive resets the descendants of each top-level node to white; the top-level nodes
    ''' keep their own colour.
    ''' </summary>
    Private Sub ClearBackColor()
        Dim aNode As TreeNode
        For Each aNode In TreeView1.Nodes
            ClearRecursive(aNode)
        Next
    End Sub

    Private Sub ClearRecursive(ByVal treeNode As TreeNode)
        Dim node As TreeNode
        For Each node In treeNode.Nodes
            node.BackColor = Color.White
            ClearRecursive(node)
        Next
    End Sub

    ''' <summary>
    ''' BeginUpdate and EndUpdate hold back repainting while every node is reset and searched, so
    ''' the tree redraws once instead of flickering per node.
    ''' </summary>
    Private Sub TxtBuscaNode_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtBuscaNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            TreeView1.BeginUpdate()
            ' Clearing comes first so that highlights from a previous search term do not remain
            ' beside the new matches.
            ClearBackColor()
            FindByText()
            TreeView1.EndUpdate()
            TreeView1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The box carries a grey placeholder text; on focus it is removed so the user types into an
    ''' empty, black box. A blank box gets the placeholder back.
    ''' </summary>
    Private Sub TxtBuscaNode_GotFocus(sender As Object, e As EventArgs) Handles TxtBuscaNode.GotFocus
        If TxtBuscaNode.Text = Idiomas._Procurandopor Then
            TxtBuscaNode.Text = ""
            TxtBuscaNode.ForeColor = Color.Black
        Else
            If TxtBuscaNode.Text.Trim() = "" Then
                TxtBuscaNode.Text = Idiomas._Procurandopor
                TxtBuscaNode.ForeColor = Color.Silver
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the box is left blank the placeholder returns in silver; any real search text stays
    ''' black.
    ''' </summary>
    Private Sub TxtBuscaNode_LostFocus(sender As Object, e As EventArgs) Handles TxtBuscaNode.LostFocus
        If TxtBuscaNode.Text = Idiomas._Procurandopor Then
            TxtBuscaNode.ForeColor = Color.Silver
        Else
            If TxtBuscaNode.Text.Trim() = "" Then
                TxtBuscaNode.Text = Idiomas._Procurandopor
                TxtBuscaNode.ForeColor = Color.Silver
            Else
                If (TxtBuscaNode.Text <> Idiomas._Procurandopor And TxtBuscaNode.TextLength > 0) Then
                    TxtBuscaNode.ForeColor = Color.Black
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' These toolbar buttons forward to the matching menu items through PerformClick, so each
    ''' action keeps a single handler.
    ''' </summary>
    Private Sub GrupoToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnNovoGrupo.Click
        CriarNovoGrupo()
    End Sub

    Private Sub ComputadoresToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnNovoComputador.Click
        ComputadoresToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub ImpressorasToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnNovoImpressora.Click
        ImpressorasToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub OutrosDispositivosToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnNovoOutros.Click
        OutrosDispositivosToolStripMenuItem1.PerformClick()
    End Sub

    Private Sub PreferenciasToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles btnConfigPreferencias.Click
        Preferencias()
    End Sub

    Private Sub ExportarToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnConfigExportar.Click
        ' ShowDialog blocks until the export window closes; its export button starts disabled.
        With New FrmExportar
            .btnExportar.Enabled = False
            .ShowDialog()
        End With
    End Sub

    Private Sub ImportarToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles btnConfigImportar.Click
        ' The import window opens with no group shown and neither radio button selected, so the
        ' user must choose what to import.
        With New FrmImportar
            .btnImportar.Enabled = False
            .lblGrupo.Text = ""
            .rbEquipamentos.Checked = False
            .rbGrupos.Checked = False
            .rbGrupos.Enabled = True
            .ShowDialog()
        End With
    End Sub

    Private Sub TelnetToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles TelnetToolStripMenuItem1.Click
        ' txtTelnet holds the program path; it is started through the shell in a normal window. If
        ' the file is missing, a message box reports that no program is set.
        If IO.File.Exists(txtTelnet) Then
            Dim processInfo As New ProcessStartInfo With {
                .FileName = txtTelnet,
                .UseShellExecute = True,
                 .WindowStyle = ProcessWindowStyle.Normal
             }

            Dim _process As Process = Process.Start(processInfo)
        Else
            Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._ProgramaNaoDefinido, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
        End If
    End Sub

    Private Sub CapturarImagensToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles btnViewImagens.Click
        ' Any error raised while showing the capture window is ignored and execution continues.
        On Error Resume Next
        FrmCapturarTela.Show()
    End Sub

    Private Sub ExibirOcultarBarraDeStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExibirOcultarBarraDeStatusToolStripMenuItem.Click
        ' Keeps the menu's check mark in step with the status bar's visibility.
        If StatusStrip1.Visible = True Then
            StatusStrip1.Visible = False
            ExibirOcultarBarraDeStatusToolStripMenuItem.Checked = False
        Else
            StatusStrip1.Visible = True
            ExibirOcultarBarraDeStatusToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub FecharTodasAsJanelasToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles btnJanelasFechar.Click
        FecharTodasAsJanelasToolStripMenuItem.PerformClick()
    End Sub

    Private Sub ConteudoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnAjudaConteudo.Click
        AjudaConteudo()
    End Sub

    Private Sub SobreToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles btnAjudaSobre.Click
        FrmSobre.ShowDialog()
    End Sub

    Private Sub VerificarPorAtualizacoesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnAjudaAtualizar.Click
        VerificarPorAtualizacoes()
    End Sub

    Private Sub VerificarPorNovidadesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btnViewHistorico.Click
        FrmHistoricoUpdate.ShowDialog()
    End Sub

    Private Sub ReiniciarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReiniciarToolStripMenuItem.Click
        ' The new instance is started before this one exits, so the program comes back without the
        ' user relaunching it.
        Process.Start(Application.ExecutablePath)
        Application.Exit()
    End Sub

    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        ' The timer is switched off before the modal dialog opens, because the dialog's message
        ' loop keeps processing timer ticks and would otherwise open the tips again each interval.
        Timer3.Enabled = False
        FrmTips.ShowDialog()
    End Sub

    Private Sub DicasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DicasToolStripMenuItem.Click
        FrmTips.ShowDialog()
    End Sub

    Private Sub FavoritosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FavoritosToolStripMenuItem.Click
        ' The label holds a "tag#id" key; for example "rdp#42" gives tTag "rdp" and ConnectionId
        ' 42. A text without "#" makes InStr return 0, so Mid gets a length of -1 and raises an
        ' error.
        If lblBotaoClicado.Text <> "" Then
            Dim thisTitle As String = lblBotaoClicado.Text
            Dim tTag As String = Mid(thisTitle, 1, InStr(thisTitle, "#", CompareMethod.Text) - 1)
            Dim ConnectionId As Integer = CInt(Mid(thisTitle, InStr(thisTitle, "#", CompareMethod.Text) + 1, Len(thisTitle)))
            ' Looks up the connection's group and the main group for favourites, which
            ' SalvarFavoritos stores with the id.
            Dim groupId As Integer = bancodedados.BuscarGrupo(ConnectionId)
            Dim groupMainId As Integer = bancodedados.BuscarGrupoPrincipalFavoritos(groupId)
            If bancodedados.SalvarFavoritos(CStr(ConnectionId), groupId, groupMainId) = True Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
            End If
            ' The device list is reloaded whether or not the save reported success.
            ListaTodosDispositivos("")
        End If
    End Sub

    Private Sub BtnFavoritos_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnFavoritos.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Hiding first lets a repeated click reopen the menu at the new position instead of
            ' leaving the old one up.
            MenusFavoritos.Hide()
            Dim newLocation As Point = New Point(Me.BtnFavoritos.Left, Me.BtnFavoritos.Top + (Me.BtnFavoritos.Height))
            MenusFavoritos.Show(BtnFavoritos, newLocation)
        End If
    End Sub

    Private Sub BtnIdioma_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnIdioma.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MenuIdiomas.Hide()
            ' The point is relative to the button, so (0, Height) puts the menu right under its
            ' lower-left corner.
            Dim newLocation As Point = New Point(0, Me.BtnIdioma.Height)
            MenuIdiomas.Show(BtnIdioma, newLocation)
        End If
    End Sub

    ''' <summary>
    ''' Only the folder of filePath is used: every *.xml there becomes one item titled from its
    ''' "idioma" section, with a flag image and the file's full path in Tag. The menu is cleared
    ''' first so repeated calls do not duplicate items.
    ''' </summary>
    Public Sub PopularIdiomasMenux(ByVal filePath As String, Menu As ContextMenuStrip, ListaImagens As ImageList)
        Dim dirName As String = ""
        dirName = System.IO.Path.GetDirectoryName(filePath)
        Dim path As New System.IO.DirectoryInfo(dirName)
        Dim aFiles As IO.FileInfo() = path.GetFiles("*.xml")
        Dim myMenuItem As ToolStripMenuItem
        Dim mTitle As String
        Dim mIcon As String
        Menu.Items.Clear()
        For Each oFile As IO.FileInfo In aFiles
            mTitle = TraduzirXML.LerArquivoXML(oFile.FullName, "idioma", "title")
            mIcon = TraduzirXML.LerArquivoXML(oFile.FullName, "idioma", "icon")
            myMenuItem = New ToolStripMenuItem With {
                           .Name = mTitle,
                           .Text = mTitle,
                            .Tag = oFile.FullName,
                             .Image = Idiomas.AchaBandeira(ListaImagens, mIcon),
                            .Enabled = True
                       }
            Menu.Items.Add(myMenuItem)
            ' ExecutaMenuIdiomaClick reads the file path back from Tag, so the Tag set above is
            ' what selects the language.
            AddHandler myMenuItem.Click, AddressOf Me.ExecutaMenuIdiomaClick
        Next
    End Sub

    Public Sub PopularIdiomasMenu(ByVal filePath As String, ListaImagens As ImageList)
        ' A missing language file falls back to portugues-brasil.xml under the startup folder, and
        ' that folder is then scanned.
        If Not IO.File.Exists(filePath) Then
            filePath = Application.StartupPath & "\idiomas\portugues-brasil.xml"
        End If
        Dim dirName As String = ""
        dirName = System.IO.Path.GetDirectoryName(filePath)
        Dim path As New System.IO.DirectoryInfo(dirName)
        Dim aFiles As IO.FileInfo() = path.GetFiles("*.xml")
        Dim myMenuItem As ToolStripMenuItem
        Dim mTitle As String
        Dim mIcon As String
        BtnMenuIdiomas.DropDownItems.Clear()
        For Each oFile As IO.FileInfo In aFiles
            mTitle = TraduzirXML.LerArquivoXML(oFile.FullName, "idioma", "title")
            mIcon = TraduzirXML.LerArquivoXML(oFile.FullName, "idioma", "icon")
            myMenuItem = New ToolStripMenuItem With {
                           .Name = mTitle,
                           .Text = mTitle,
                            .Tag = oFile.FullName,
                             .Image = Idiomas.AchaBandeira(ListaImagens, mIcon),
                            .Enabled = True
                       }
            BtnMenuIdiomas.DropDownItems.Add(myMenuItem)
            AddHandler myMenuItem.Click, AddressOf Me.ExecutaMenuIdiomaClick
        Next
    End Sub


    Public Sub ExecutaMenuIdiomaClick(ByVal sender As Object, ByVal e As EventArgs)
        '-- Pra descobrir qual item do menu é, basta fazer:
        Dim mTitle As String = sender.text
        ' Late-bound access; Tag holds the full XML path set when the menus were filled.
        Dim mFile As String = sender.tag
        AjustarIdioma(mFile)
    End Sub

    ''' <summary>
    ''' Switches the program to the language file at TagBotao, marks it in the menu, stores it in
    ''' the settings and retranslates the window.
    ''' </summary>
    Private Sub AjustarIdioma(ByVal TagBotao As String)
        Dim fileidioma As String = TagBotao
        Dim mKey As String = TraduzirXML.LerArquivoXML(fileidioma, "idioma", "key")
        Dim mTitle As String = TraduzirXML.LerArquivoXML(fileidioma, "idioma", "title")
        Dim mIcon As String = TraduzirXML.LerArquivoXML(fileidioma, "idioma", "icon")
        '-- Ajusta o menu
        For Each item As ToolStripMenuItem In BtnMenuIdiomas.DropDownItems
            item.Checked = False
            item.Enabled = True
            item.CheckState = CheckState.Unchecked
            ' Paths are compared in lower case, so a path differing only in letter case still
            ' matches.
            If item.Tag.ToString.ToLower = fileidioma.ToLower Then
                item.Checked = True
                item.Enabled = False
                item.CheckState = CheckState.Checked
            End If
        Next
        Idiomas._Bandeira = TraduzirXML.LerArquivoXML(fileidioma, "idioma", "icon")
        ' Three settings are saved: the file path, the key and the title.
        bancodedados.SalvarConfiguracoesCampos("IdiomaPadrao", fileidioma, 0, 1)
        bancodedados.SalvarConfiguracoesCampos("SiglaIdioma", mKey, 0, 1)
        bancodedados.SalvarConfiguracoesCampos("TituloIdioma", mTitle, 0, 1)
        ' This must be set before TraduzirIdioma below, which reads the language file from it.
        Idiomas._IdiomaPadrao = fileidioma
        bancodedados.IdiomaPadrao = fileidioma
        Me.BtnMenuIdiomas.Image = Idiomas.AchaBandeira(ListaBandeiras, mIcon)
        ' The button shows the language key from the file rather than its full title.
        Me.BtnMenuIdiomas.Text = mKey
        TraduzirIdioma()
    End Sub

    Private Sub BtnIdiomas_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MenuIdiomas.Hide()
            ' MousePosition is in screen coordinates; converting it to btnMenu's client
            ' coordinates opens the menu under the cursor.
            Dim newLocation As Point = btnMenu.PointToClient(New Point(MousePosition.X, MousePosition.Y))
            MenuIdiomas.Show(btnMenu, newLocation)
        End If
    End Sub

    Private Sub BtnAtalhosRapidos_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnAtalhosRapidos.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The device list is refreshed before the quick-search menu appears, so the menu
            ' reflects current devices.
            ListaTodosDispositivos("")
            MenusPesquisaRapida.Hide()
            Dim newLocation As Point = btnMenu.PointToClient(New Point(MousePosition.X, MousePosition.Y))
            MenusPesquisaRapida.Show(btnMenu, newLocation)
        End If
    End Sub

    Private Sub LblUsuarioConectado_Click(sender As Object, e As EventArgs) Handles LblUsuarioConectado.Click
        ' An empty label means no user name is shown, so there is no password to change.
        If LblUsuarioConectado.Text = "" Then
            Exit Sub
        Else
            '-- Chamar tela para gerenciar situações do painel de conexões
            Dim form_idioma As New FrmAlterarSenha
            With form_idioma
                .btnSalvar.Enabled = False
                .lblUsuario.Text = bancodedados.UsuarioLogado
                ' Cancel leaves without a message; any other result is reported as success with a
                ' note that a restart is needed.
                If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                Funcoes.TelaMensagem(Me, Idiomas._Sucesso, Idiomas._ReinicieParaTerEfeitos, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
            End With
            form_idioma = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Each row of programas, in title order, whose program file exists gets a dropdown item named
    ''' "Plugin"+id and a combo entry, both keyed by the row id. Rows with a missing file are left
    ''' out of both. Errors are logged and shown in a popup.
    ''' </summary>
    Public Sub ListarPlugins()
        Try
            Dim myConnOpened As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim myRsSelect As String = ""
            Dim mConectado As String = ""
            myConnOpened.Open()
            myRsSelect = "SELECT * FROM programas ORDER BY titulo"
            Dim myAccessCommand As New OleDb.OleDbCommand(myRsSelect, myConnOpened)
            Dim myRs As OleDb.OleDbDataReader = myAccessCommand.ExecuteReader
            Dim myMenuItem As ToolStripMenuItem
            BtnPlugins.DropDownItems.Clear()
            ' The combo of the main window lists the same programs; entry 0 opens the manager.
            cmbProgramas.Items.Clear()
            ' This entry has an empty id, so it never starts a program.
            cmbProgramas.Items.Add(New ComboTagLista(btnViewExterno.Text, "", Nothing))
            Do While myRs.Read()
                Dim mId As String = myRs.Item("id").ToString
                Dim mTitulo As String = myRs.Item("titulo").ToString
                Dim mPrograma As String = myRs.Item("programa").ToString
                '-- está conectado e se programa está setado
                If IO.File.Exists(mPrograma) Then
                    myMenuItem = New ToolStripMenuItem With {
                          .Name = "Plugin" & mId,
                          .Text = mTitulo,
                           .Tag = mId
                      }
                    BtnPlugins.DropDownItems.Add(myMenuItem)
                    AddHandler myMenuItem.Click, AddressOf Me.ExecutaMenuPluginClick
                    cmbProgramas.Items.Add(New ComboTagLista(mTitulo, mId, Nothing))
                End If
            Loop
            myRs.Close()
            myConnOpened.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the last-connections combo from ultimasconexoes, newest first, leaving out deleted
    ''' devices. Each item carries "tipo#id", the key CmbTextoConexao_SelectionChangeCommitted opens.
    ''' </summary>
    Public Sub ListarUltimasConexoes()
        ' Each item carries the lower-cased type and the id; for example a device with tipo "RDP"
        ' and id 42 becomes "rdp#42". ORDER BY ultimasconexoes.id DESC puts the newest entry
        ' first.
        Try
            Dim myConnOpened As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            myConnOpened.Open()
            ' idconexao is text, so the id is joined as text.
            Dim myAccessCommand As New OleDb.OleDbCommand("SELECT equipamentos.id, equipamentos.titulo, equipamentos.tipo FROM ultimasconexoes INNER JOIN equipamentos ON ultimasconexoes.idconexao = equipamentos.id & '' WHERE equipamentos.D_E_L_E_T_ = ? ORDER BY ultimasconexoes.id DESC", myConnOpened)
            ' OleDb binds "?" placeholders by position, so the name given here is not matched; "N"
            ' keeps only devices not marked deleted.
            myAccessCommand.Parameters.AddWithValue("?", "N")
            Dim myRs As OleDb.OleDbDataReader = myAccessCommand.ExecuteReader
            cmbTextoConexao.Items.Clear()
            Do While myRs.Read()
                cmbTextoConexao.Items.Add(New ComboTagLista(myRs.Item("titulo").ToString, myRs.Item("tipo").ToString.ToLower & "#" & myRs.Item("id").ToString, Nothing))
            Loop
            myRs.Close()
            myConnOpened.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the clicked plugin's row by id and starts its program with the stored arguments. A
    ''' missing file is reported, and errors are logged and shown.
    ''' </summary>
    Private Sub ExecutaMenuPluginClick(ByVal sender As Object, ByVal e As EventArgs)
        '-- Pra descobrir qual item do menu é, basta fazer:
        Dim mTitle As String = sender.text
        Dim mId As String = sender.tag
        ' Items built by ListarPlugins always carry an id; an empty Tag does nothing.
        If (mId <> "") Then
            Try
                Using myConnOpened As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
                Dim myRsSelect As String = ""
                myConnOpened.Open()
                myRsSelect = "SELECT * FROM programas WHERE id = ?"
                Dim myAccessCommand As New OleDb.OleDbCommand(myRsSelect, myConnOpened)
                ' The "@id" name is ignored by OleDb, which binds by position to the single "?". A
                ' non-numeric Tag makes CInt throw, which the Catch reports.
                myAccessCommand.Parameters.AddWithValue("@id", CInt(mId))
                Dim myRs As OleDb.OleDbDataReader = myAccessCommand.ExecuteReader
                Do While myRs.Read()
                    Dim mPrograma As String = myRs.Item("programa").ToString
                    Dim mParametros As String = myRs.Item("parametros").ToString
                    '-- está conectado e se programa está setado
                    If IO.File.Exists(mPrograma) Then
                        Dim processInfo As New ProcessStartInfo With {
                            .FileName = mPrograma,
                            .Arguments = mParametros,
                             .UseShellExecute = True,
                             .WindowStyle = ProcessWindowStyle.Normal
                         }
                        Dim _process As Process = Process.Start(processInfo)
                        ' After a launch, the programs combo returns to its first entry, the
                        ' manager entry.
                        cmbProgramas.SelectedIndex = 0
                    Else
                        Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._ArquivoNaoExiste, "erro64x64")
                    End If
                Loop
                myRs.Close()
                myConnOpened.Close()
                End Using
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
            End Try
        End If
    End Sub

    Private Sub BtnFavoritos_MouseHover(sender As Object, e As EventArgs) Handles BtnFavoritos.MouseHover
        ' Hovering refreshes the device list, so menus opened next show current data.
        ListaTodosDispositivos("")
    End Sub

    Private Sub Panel2_MouseHover(sender As Object, e As EventArgs) Handles Panel2.MouseHover
        ListaTodosDispositivos("")
    End Sub

    Private Sub LblVersao_Click(sender As Object, e As EventArgs) Handles LblVersao.Click
        FrmSobre.ShowDialog()
    End Sub

    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.Click
    End Sub

    Private Sub ToolStripStatusLabel1_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripStatusLabel1.MouseDown
        ' Opens the status-bar menu under the cursor by converting the screen position into
        ' btnMenu coordinates.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MenuBarraStatus.Hide()
            Dim newLocation As Point = btnMenu.PointToClient(New Point(MousePosition.X, MousePosition.Y))
            MenuBarraStatus.Show(btnMenu, newLocation)
        End If
    End Sub

    ''' <summary>
    ''' Shows the open-connections window as a topmost strip 300 px tall and 300 px narrower than
    ''' this window, centred horizontally on the screen under the cursor. For example, a working
    ''' area at left 0, 1920 wide and bottom 1040, with a 1300 px form, gives x = (1920-1300)/2 =
    ''' 310 and y = 1040-300-26 = 714.
    ''' </summary>
    Private Sub Propriedades_MouseHover(sender As Object, e As EventArgs) Handles Propriedades.MouseHover
        Propriedades.BackColor = Color.FromArgb(240, 240, 240)
        FrmConexoesAbertas.TopMost = True
        FrmConexoesAbertas.Width = Me.Width - 300
        FrmConexoesAbertas.Height = 300
        ' Manual start position is needed, or Show would ignore the Location set below.
        FrmConexoesAbertas.StartPosition = FormStartPosition.Manual
        Dim telaAtual As Screen = Screen.FromPoint(Cursor.Position)
        FrmConexoesAbertas.Location = New Point(telaAtual.WorkingArea.Left + CInt((telaAtual.WorkingArea.Width - FrmConexoesAbertas.Width) / 2), telaAtual.WorkingArea.Bottom - FrmConexoesAbertas.Height - 26)
        FrmConexoesAbertas.Show()
    End Sub

    Private Sub Propriedades_MouseLeave(sender As Object, e As EventArgs) Handles Propriedades.MouseLeave
        ' Only the colour is restored; the connections window stays open.
        Propriedades.BackColor = Color.FromArgb(20, 138, 168)
    End Sub

    Private Sub PropriedadesToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles PropriedadesToolStripMenuItem2.Click
        Dim FormFonteTreeView As New FrmPropriedadeTreeView
        ' OK applies the chosen tree view settings; any other result restores the saved ones.
        If FormFonteTreeView.ShowDialog() = DialogResult.OK Then
            Funcoes.AlterarTreeViewXML(Me.TreeView1)
        Else
            Funcoes.RestauraTreeViewXML()
        End If
    End Sub

    Private Sub MoverParaDireitaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoverParaDireitaToolStripMenuItem.Click
        ' Passing the stored side makes each click switch sides, because the method moves the
        ' panel away from the side it is given.
        PosicionaListaDispositivos(bancodedados.dTreeViewDock)
    End Sub

    ''' <summary>
    ''' "R" docks the device panel on the left and stores "L"; any other value docks it right and
    ''' stores "R". The menu image, text code and tag follow the new side, and the choice is saved
    ''' in the settings.
    ''' </summary>
    Private Sub PosicionaListaDispositivos(Direcao As String)
        If Direcao = "R" Then
            Me.PainelDispositivos.Dock = DockStyle.Left
            Me.Panel3.Dock = DockStyle.Right
            ' WinForms lays out docked controls from the back of the z-order forward, so sending
            ' Panel3 back lets it claim its edge first.
            Me.Panel3.SendToBack()
            ' The splitter docks on the panel's side so it sits against the panel and resizes it.
            Me.Splitter1.Dock = Me.PainelDispositivos.Dock
            Me.MoverParaDireitaToolStripMenuItem.Image = My.Resources.arrow_right
            Me.PicListaMenu.Image = My.Resources.arrow_left
            Me.PicListaMenuBottom.Image = Me.PicListaMenu.Image
            Me.MoverParaDireitaToolStripMenuItem.Tag = 10084
            Me.MoverParaDireitaToolStripMenuItem.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10084")
            bancodedados.dTreeViewDock = "L"
            bancodedados.SalvarConfiguracoesCampos("TreeViewDock", "L", 0, 1)
        Else
            Me.PainelDispositivos.Dock = DockStyle.Right
            Me.Panel3.Dock = DockStyle.Left
            Me.Panel3.SendToBack()
            Me.Splitter1.Dock = Me.PainelDispositivos.Dock
            Me.MoverParaDireitaToolStripMenuItem.Image = My.Resources.arrow_left
            Me.PicListaMenu.Image = My.Resources.arrow_right
            Me.PicListaMenuBottom.Image = Me.PicListaMenu.Image
            Me.MoverParaDireitaToolStripMenuItem.Tag = 10085
            Me.MoverParaDireitaToolStripMenuItem.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10085")
            bancodedados.dTreeViewDock = "R"
            bancodedados.SalvarConfiguracoesCampos("TreeViewDock", "R", 0, 1)
        End If
    End Sub

    Private Sub MnuManutencao_Click(sender As Object, e As EventArgs) Handles MnuManutencao.Click
        Dim FrmManutencao As New FrmManutencaoConexoes
        ' Only an OK result rebuilds the group tree and the device list from the database.
        If FrmManutencao.ShowDialog() = DialogResult.OK Then
            dispositivos.ListarGrupos(Me.TreeView1, Me.ControleTab, "", "", False, 0, 1)
            ListaTodosDispositivos("")
        End If
    End Sub

    Private Sub BtnViewExterno_Click(sender As Object, e As EventArgs) Handles btnViewExterno.Click
        Dim formExternos As New FrmExternos
        ' The plugin menu and combo are rebuilt only when the externals dialog returns OK.
        If formExternos.ShowDialog() = DialogResult.OK Then
            ListarPlugins()
        End If
    End Sub

    Private Sub TimerVerificaTabs_Tick(sender As Object, e As EventArgs) Handles TimerVerificaTabs.Tick
        ' The timer disables itself on entry, so each enabling gives one pass. On that pass,
        ' remote-desktop tabs whose control reports connected as "0" are removed, and the
        ' connections panel is hidden once no tabs remain.
        TimerVerificaTabs.Enabled = False
        Try
            If PainelConexoes.Visible = True Then
                If (ControleTab.TabCount > 0) Then
                    For Each aba As Object In ControleTab.TabPages
                        ' Late-bound: each tab's first control is found by name, and its connected
                        ' value is read as text.
                        If (aba.controls(0).name.toString.toLower.Contains("rdpcomputadores")) Then
                            ' 1-- ta salvo o estado conectado da conexao no bd ?
                            If (aba.controls(0).connected.toString = "0") Then
                                '-- então fecha
                                dispositivos.RemoverTab(Me.ControleTab, aba.Tag)
                            End If
                        End If
                    Next
                Else
                    PainelConexoes.Visible = False
                End If
            End If
        Catch ex As Exception
            ' Errors are only logged, because a popup from a timer would interrupt the user.
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by four controls; e.X and e.Y are relative to the control clicked and are used as
    ''' offsets from btnMenu.
    ''' </summary>
    Private Sub LblProcessador_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown, lblTituloPrograma.MouseDown, lblWindows.MouseDown, lblProcessador.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MenusPesquisaRapida.Hide()
            Dim newLocation As Point = New Point(e.X, e.Y)
            MenusPesquisaRapida.Show(btnMenu, newLocation)
        End If
    End Sub

    Private Sub TSSDoacaoPagueSeguro_Click(sender As Object, e As EventArgs) Handles TSSDoacaoPagueSeguro.Click
        Funcoes.DoacaoPagSeguro()
    End Sub

    Private Sub TSSDoacaoPayPal_Click(sender As Object, e As EventArgs) Handles TSSDoacaoPayPal.Click
        Funcoes.DoacaoPayPal()
    End Sub

    ''' <summary>
    ''' Reloads the texts of the program from the language now in Idiomas._IdiomaPadrao, then the
    ''' window's own texts and menus from its section of the language file (the play-list menu from
    ''' the player's). The controls match on their whole tag, since the device panel's buttons carry
    ''' a five-digit code followed by the device.
    ''' </summary>
    Private Sub TraduzirIdioma()
        Idiomas.Traduzir()
        TraduzirXML.TraduzirTextos(Idiomas._IdiomaPadrao, "telainicial", Me, Me)
        TraduzirXML.TraduzirStatusStrip(Idiomas._IdiomaPadrao, "telainicial", Me, StatusStrip1)
        ' Each context menu is translated from the "telainicial" section of the language file; a
        ' menu not listed here keeps its previous language after a switch.
        For Each Menu As ContextMenuStrip In {MenuDeMenus, MenuArvore, MenuBarraStatus, MenuTabs, MenuBotaoMenu, MenuGrupos, MenuBotaoNovo, MenuBotao, MenuBotoes, MenuAbaConexao}
            TraduzirXML.TraduzirMenuContexto(Idiomas._IdiomaPadrao, "telainicial", Me, Menu)
        Next
        ' The play-list menu takes its texts from the "tocador" section instead.
        TraduzirXML.TraduzirMenuContexto(Idiomas._IdiomaPadrao, "tocador", Me, MenuPlayList)
    End Sub

End Class
