' Builds and handles the start window's interactive parts: device buttons, the quick search and
' quick connection panels, loading and closing the window, and renaming and dragging nodes in the
' device tree. A left click on a device button reads its row from the database and rebuilds the
' properties panel, and a right click opens a tab. On closing, the settings table decides between
' minimizing and exiting. Tree drags pass through DragEnter, DragOver and DragDrop in that order
' and share state: DragOver selects the hovered node, which DragDrop reads as the destination.
' DragOver also caches the result of its check in two fields. Option Compare Text makes string "="
' comparisons and InStr's default comparison case-insensitive.
Option Compare Text
Imports System.Data.OleDb
Imports Microsoft.Win32
Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The button's Tag holds "acao#id". For a tag such as "pc#42", InStr finds '#' at 3, so Acao
    ''' is "pc" and IDNOME is 42. A tag without '#' gives Mid a length of -1, and Mid raises
    ''' ArgumentException before the Try starts.
    ''' </summary>
    Private Sub BotaoClick(sender As Object, e As MouseEventArgs)
        Dim G As Button
        G = sender
        Dim ID As String = G.Tag
        Dim Acao As String = Mid(ID, 1, InStr(ID, "#", CompareMethod.Text) - 1)
        ' Mid reads from just after the '#' to the end of the text, and the result is converted to
        ' Integer. Any text there that is not numeric fails the conversion.
        Dim IDNOME As Integer = Mid(ID, InStr(ID, "#", CompareMethod.Text) + 1, Len(ID))
        If e.Button = MouseButtons.Left Then
            Dim StatusPanel As OleDbConnection
            ' A new connection is opened for each click, and the Finally block closes it whether
            ' or not the read succeeds.
            StatusPanel = New OleDbConnection(CONNECTION_STRING)
            Dim SQL As String = ""
            Try
                StatusPanel.Open()
                Dim Sql1 As OleDbCommand
                Sql1 = New OleDbCommand(SQL, StatusPanel)
                ' The filter D_E_L_E_T_='N' keeps only rows that are not marked deleted. The id is
                ' the number taken from the button's tag.
                SQL = "Select * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & IDNOME
                Dim USQL As OleDbCommand
                USQL = New OleDbCommand(SQL, StatusPanel)
                Dim Reader As OleDbDataReader
                Reader = USQL.ExecuteReader
                ' The panel is cleared at the start of each row, so if more than one row came
                ' back, only the last row's controls remain.
                Do While Reader.Read
                    Dim ID1 As String = Reader("ID").ToString
                    Dim descricaoequi As String = Reader("Titulo").ToString
                    Dim enderecoequipa As String = Reader("endereco").ToString
                    Dim localizaEquip As String = Reader("localizacao").ToString
                    Dim Dominio As String = Reader("dominio").ToString
                    Dim Usuario As String = Reader("usuario").ToString
                    Dim TipoEquip As String = Reader("tipo").ToString
                    Dim ImagemEquip As Integer = dispositivos.ImagemBotao(Reader("imagem").ToString)

                    Dim Titulo As New MetroSuite.MetroLabelHeader            'texto do botao selecionado
                    With Titulo
                        .Text = G.Text                               'imprime o texto do botão de onde foi clicado 
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Dock = DockStyle.Top
                        .Font = New Font("Segoe UI Light", 13, FontStyle.Bold Or FontStyle.Underline)
                        .ForeColor = Color.SteelBlue
                        .Height = 25
                    End With

                    Dim nomedescricao As New TextBox                            'caixa de descrição do Dispositivo selecionado
                    With nomedescricao
                        .Name = "Texto" & ID1
                        .Text = "Nome: " & descricaoequi & vbCrLf & "Servidor: " & enderecoequipa & vbCrLf & "Localização: " & localizaEquip & vbCrLf & IIf(Dominio = "", "", "Usuário: " & Dominio & "\" & Usuario)
                        .Multiline = True
                        .Dock = DockStyle.Top
                        .Size = New Size(200, 100)
                        .ReadOnly = True
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.White
                        .Font = New System.Drawing.Font("Segoe UI", 9, FontStyle.Regular)
                        ' The description box and every button below carry the clicked button's
                        ' acao#id tag. Their names are built as a prefix plus the row's ID.
                        .Tag = G.Tag
                    End With


                    Dim btnEditar As New BorderlessFlatButton           'botao editar
                    With btnEditar
                        .Name = "btnEditar#" & ID1                      'de acordo com o tipo, acao#id do PC
                        .Text = "       Propriedades"
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.computador_alterar
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Dock = DockStyle.Top
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = G.Tag
                    End With

                    Dim btnExcluir As New BorderlessFlatButton           'botao excluir
                    With btnExcluir
                        .Name = "btnExcluir#" & ID1
                        .Text = "       Excluir"
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.computador_excluir
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Dock = DockStyle.Top
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = G.Tag
                    End With

                    Dim BtnTelaCheia As New BorderlessFlatButton           'botao tela cheia
                    With BtnTelaCheia
                        .Name = "btnTelaCheia#" & ID1
                        .Text = "       Tela cheia"
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.fullscreen
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Dock = DockStyle.Top
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = G.Tag
                    End With

                    Dim botaoremoteDesktop As New BorderlessFlatButton           'botao remotedesktop
                    With botaoremoteDesktop
                        .Name = "btnRemoteDesktop#" & ID1
                        .Text = "       Exportar para Remote Desktop"
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.rdp
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Dock = DockStyle.Top
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = G.Tag
                    End With

                    Dim botaoiniciarcon As New BorderlessFlatButton           'botao iniciar o dispositivo
                    With botaoiniciarcon
                        .Name = "btnConectar#" & ID1
                        .Text = "       Conectar"
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.computador_iniciar
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Dock = DockStyle.Top
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = G.Tag
                    End With

                    Dim Separador As New MetroSuite.MetroSeparator
                    With Separador
                        .Width = 185
                        .Dock = DockStyle.Top
                    End With

                    ' Controls docked to Top are laid out so that the last one added sits highest.
                    ' The panel therefore reads from top to bottom as: title, Conectar,
                    ' Propriedades, Excluir, Tela cheia, Remote Desktop, separator, description.
                    Propriedades.Visible = True 'torna o menu de propriedades visível
                    PainelPropriedades.Controls.Clear()

                    PainelPropriedades.Controls.Add(nomedescricao)
                    PainelPropriedades.Controls.Add(Separador)

                    PainelPropriedades.Controls.Add(botaoremoteDesktop)
                    PainelPropriedades.Controls.Add(BtnTelaCheia)

                    PainelPropriedades.Controls.Add(btnExcluir)
                    PainelPropriedades.Controls.Add(btnEditar)
                    PainelPropriedades.Controls.Add(botaoiniciarcon)
                    PainelPropriedades.Controls.Add(Titulo)

                Loop
                Reader.Close()
            Catch ex As Exception
                ' The error is logged and shown in a popup. The Finally block still closes the
                ' connection.
                Logerrors(ex)
                PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
            Finally
                StatusPanel.Close()
            End Try
        ElseIf e.Button = MouseButtons.Right Then
            ' A right click adds a new tab named after the button and captioned with its raw
            ' acao#id tag, then selects it. Each right click adds another tab.
            Dim Page As New TabPage
            With Page
                .Name = G.Name
                .Text = G.Tag
                .BackColor = Color.White
                .ImageIndex = 1
            End With
            ControleTab.Controls.Add(Page)
            ControleTab.SelectedTab = Page
        End If

    End Sub
    ''' <summary>
    ''' Collapses the quick search: the button comes back, the label and combo panel hide, and
    ''' PainelBusca narrows from 350 to 25 pixels one step at a time, ending at 25.
    ''' </summary>
    Private Sub LblPesquisaRapida_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPesquisaRapida.LinkClicked
        btnPesquisaRapida.Visible = True
        lblPesquisaRapida.Visible = False
        PanelComboPesquisa.Visible = False

        For i As Integer = 350 To 25 Step -1
            PainelBusca.Width = i
        Next
    End Sub
    ''' <summary>
    ''' Expands quick connection to 295 pixels in one step and focuses the combo so the user can
    ''' type right away.
    ''' </summary>
    Private Sub BtnConexaoRapida_Click(sender As Object, e As EventArgs) Handles btnConexaoRapida.Click
        PainelConexaoRapida.Width = 295
        btnConexaoRapida.Visible = False
        lblConexaoRapida.Visible = True
        PainelComboConexao.Visible = True
        cmbTextoConexao.Focus()
    End Sub
    ''' <summary>
    ''' Reverses BtnConexaoRapida_Click: the button comes back and the panel narrows from 295 to 25
    ''' pixels.
    ''' </summary>
    Private Sub LblConexaoRapida_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblConexaoRapida.LinkClicked
        btnConexaoRapida.Visible = True
        lblConexaoRapida.Visible = False
        PainelComboConexao.Visible = False

        For i As Integer = 295 To 25 Step -1
            PainelConexaoRapida.Width = i
        Next
    End Sub
    ''' <summary>
    ''' Each INI read falls back to the form's current value, so a missing entry leaves the designer
    ''' size and state unchanged.
    ''' </summary>
    Private Sub FrmTelaInicial_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The window state and size saved on closing (FrmTelaInicial_FormClosing) come back.
        Me.Width = ReadIni(ArquivoINI, "TeleInicial", "Width", CStr(Me.Width))
        Me.Height = ReadIni(ArquivoINI, "TeleInicial", "Height", CStr(Me.Height))
        ' WindowState is saved as CStr of the enum, which is its number (Maximized is saved as
        ' "2"), and the number converts back to the enum when it is read.
        Me.WindowState = ReadIni(ArquivoINI, "TeleInicial", "WindowState", CStr(Me.WindowState))
        dispositivos.ValidarLicencaCloud()
        LblUsuarioConectado.Text = bancodedados.UsuarioLogado
        AtualizarListagem("")
        ListarPlugins()
        ListarUltimasConexoes()
        ' The tree's appearance saved by FrmPropriedadeTreeView comes back.
        Funcoes.RestauraTreeViewXML()
        ' A .sql file given on the command line (FrmLogin) opens in the SQL editor once FrmLogin's Show,
        ' which shows this window from its Load, has ended: under Mono that end hands the focus to the
        ' hidden login's text box, which its closing leaves to no control, and the editor would take no typing.
        If bancodedados.ArquivoAssociado IsNot Nothing Then BeginInvoke(New MethodInvoker(Sub() dispositivos.AbrirConexaoGrupoEditorSQL("editorsql", ControleTab, bancodedados.ArquivoAssociado)))
        ' Language, playlist, system details and licence are loaded inside one Try. A failure is
        ' only logged, and the steps after the failing one are skipped.
        Try
            Idiomas.InsereBandeiras(Idiomas._IdiomaPadrao, ListaBandeiras)
            PopularIdiomasMenu(Idiomas._IdiomaPadrao, ListaBandeiras)
            PopularIdiomasMenux(Idiomas._IdiomaPadrao, MenuIdiomas, ListaBandeiras)
            AjustarIdioma(Idiomas._IdiomaPadrao)
            CarregarPlaylist()
            lblWindows.Text = Funcoes.DadosWindows()
            Licensas.GerenciarLicenca()
            lblProcessador.Text = Funcoes.DadosProcessador()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the Minimizar and Finalizar flags from configuracoes row 1. Any value other than "0",
    ''' including an empty or NULL field, counts as True. If the read throws, both flags stay False
    ''' and the exit confirmation is shown.
    ''' </summary>
    Private Sub FrmTelaInicial_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim CloseApp As Boolean = False
        Dim FinalizarApp As Boolean = False
        Try
            Dim SelectPainel As OleDbConnection
            SelectPainel = New OleDbConnection(CONNECTION_STRING)
            Dim SQL As String = ""
            SelectPainel.Open()
            SQL = "SELECT * FROM configuracoes WHERE ID = 1"
            Dim STBL As OleDbCommand
            STBL = New OleDbCommand(SQL, SelectPainel)
            Dim Reader As OleDbDataReader
            Reader = STBL.ExecuteReader

            While Reader.Read
                CloseApp = IIf(Reader("Minimizar").ToString = "0", False, True)
                FinalizarApp = IIf(Reader("Finalizar").ToString = "0", False, True)
            End While
            Reader.Close()
            SelectPainel.Close()
        Catch ex As Exception
            Logerrors(ex)
            PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try

        ' With Minimizar set, closing only minimizes the window: the close is cancelled and a
        ' balloon tip shows for 3000 ms.
        If CloseApp = True Then
            Me.WindowState = FormWindowState.Minimized
            e.Cancel = True
            NotifyIcon1.ShowBalloonTip(3000, Idiomas._NomeDoPrograma, "Este programa foi minimizado.", ToolTipIcon.Info)
        Else
            ' With Finalizar off, FrmFinalizar asks for confirmation. Only OK exits; any other
            ' result cancels the close.
            If FinalizarApp = False Then
                Dim Frm As New FrmFinalizar()
                Frm.lblAcao.Text = "sair"
                Dim result As DialogResult = Frm.ShowDialog(Me)
                Frm.Dispose()
                If result = DialogResult.OK Then

                    If AutoConfigURL <> "" Then
                        ' A stored AutoConfigURL is written back through proxy before exit, and
                        ' only when it is non-empty.
                        proxy.SetValue("AutoConfigURL", AutoConfigURL)
                    End If
                    ' The window state and size are saved here for FrmTelaInicial_Load. The path
                    ' without confirmation below exits without saving them.
                    Call WriteIni(ArquivoINI, "TeleInicial", "WindowState", CStr(Me.WindowState))
                    Call WriteIni(ArquivoINI, "TeleInicial", "Width", CStr(Me.Width))
                    Call WriteIni(ArquivoINI, "TeleInicial", "Height", CStr(Me.Height))
                    ' The tray icon is disposed before End because End stops the process at once
                    ' and no further dispose or close events run.
                    NotifyIcon1.Dispose()
                    End
                Else
                    e.Cancel = True
                End If
            Else
                If AutoConfigURL <> "" Then
                    proxy.SetValue("AutoConfigURL", AutoConfigURL)
                End If
                NotifyIcon1.Dispose()
                End
            End If
        End If
    End Sub
    ''' <summary>
    ''' e.Label is Nothing when the edit ends without a new text, and the method then does nothing.
    ''' An empty label falls to the final Else branch and is rejected.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        If e.Label Is Nothing Then Exit Sub

        If e.Node.Level < 0 Then
            e.CancelEdit = True
            e.Node.BeginEdit()
        End If
        If e.Label.Length > 0 Then
            ' A label containing '@', '.', ',' or '!' is rejected and editing restarts. The code
            ' still runs on to the duplicate check, but the rejected label is never saved because
            ' CancelEdit stays True.
            If e.Label.IndexOfAny(New Char() {"@", ".", ",", "!"}) = -1 Then
                e.Node.EndEdit(False)
            Else
                e.CancelEdit = True
                PopupShow(Idiomas._OcorreuErro, Idiomas._DescricaoInvalida & vbCrLf &
                    Idiomas._CaracteresInvalidos & ": '@','.', ',', '!'", "erro64x64")
                e.Node.BeginEdit()
            End If

            'se a descrição já estiver presente nos equipamentos
            Dim arvore As TreeView = CType(sender, TreeView)
            Dim nivelselecionado As Integer = arvore.SelectedNode.Level
            Dim taguidGrupo As String = e.Label
            ' The new name is formatted per FormatoLetra before the duplicate check and before it
            ' is saved.
            taguidGrupo = FormatarTexto(taguidGrupo, FormatoLetra)

            Dim Acao As String
            Dim taguidselecionado As String
            taguidselecionado = arvore.SelectedNode.Tag
            ' LastIndexOf is 0-based and Mid is 1-based, so +2 starts just after the last '#'. For
            ' "CONEXOES#15", '#' is at 8, Mid starts at 10, and the result is "15", as long as
            ' _SettingsSysMenuID is at least 2.
            Acao = Mid(taguidselecionado, taguidselecionado.LastIndexOf("#") + 2, _SettingsSysMenuID)

            ' Nodes whose tag contains "conexoes" are checked as group names. Any other node is
            ' checked as an equipment name within the group id taken from its parent's tag.
            If taguidselecionado.ToLower.Contains("conexoes") = True Then
                If ExisteNomeGrupo(taguidGrupo, CInt(Acao), 0, "novo") = True Then
                    e.CancelEdit = True
                    PopupShow(Idiomas._OcorreuErro, Idiomas._GrupoExiste, "erro64x64")
                    e.Node.BeginEdit()
                End If
            Else
                Dim taguidGrupoPai As String
                taguidGrupoPai = arvore.SelectedNode.Parent.Tag
                Dim acaogrupoPai As String = Mid(taguidGrupoPai, taguidGrupoPai.LastIndexOf("#") + 2, _SettingsSysMenuID)
                If ExisteNomeEquipamento(taguidGrupo, CInt(Acao), CInt(acaogrupoPai)) = True Then
                    e.CancelEdit = True
                    PopupShow(Idiomas._OcorreuErro, Idiomas._NomeExiste, "erro64x64")
                    e.Node.BeginEdit()
                End If
            End If

            ' The rename is saved only if no check rejected it. Groups pass their id as the last
            ' argument and other nodes pass 0. Any tab keyed by the node's tag is then removed and
            ' the tree is listed again.
            If e.CancelEdit = False Then
                Dim Ttt As String = arvore.SelectedNode.Tag
                Dim p As Integer = Ttt.IndexOf("CONEXOES")
                If Ttt.ToUpper.Contains("CONEXOES") Then
                    AlterarLegenda(taguidGrupo, Acao, Ttt, CInt(Acao))
                    RemoverTab(ControleTab, arvore.SelectedNode.Tag)
                Else
                    AlterarLegenda(taguidGrupo, Acao, Ttt, 0)
                    RemoverTab(ControleTab, arvore.SelectedNode.Tag)
                End If
                Threading.Thread.Sleep(40)
                ListaTodosDispositivos("")
            End If
            ' The tree is listed again whether or not the rename went through.
            ListaTodosDispositivos("")
        Else
            e.CancelEdit = True
            PopupShow(Idiomas._OcorreuErro, Idiomas._DescricaoInvalida & vbCrLf &
                    Idiomas._DescricaoInvalida1, "erro64x64")
            e.Node.BeginEdit()
        End If

    End Sub
    ''' <summary>
    ''' Renaming is refused for the selected node when its tag contains "clouddriveapp" or
    ''' "editorsql", in any case.
    ''' </summary>
    Private Sub TreeView1_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        Dim T As TreeView
        T = sender
        Dim treeviewd As TreeNode = T.SelectedNode
        If treeviewd.Tag.ToString.ToLower.Contains("clouddriveapp") Or treeviewd.Tag.ToString.ToLower.Contains("editorsql") Then
            e.CancelEdit = True
            Exit Sub
        End If
    End Sub
    ' The hover target last checked by TreeView1_DragOver in this drag, and the effect its check gave.
    Private NoArrastoVerificado As TreeNode
    Private EfeitoArrastoVerificado As DragDropEffects
    ''' <summary>
    ''' Only dragged TreeNode data, including convertible data, is offered a Move. Clearing the
    ''' cache makes the first DragOver of this drag check its target in full.
    ''' </summary>
    Private Sub TreeView1_DragEnter(sender As Object, e As DragEventArgs) Handles TreeView1.DragEnter
        ' A drag entering the tree checks its first hover target again.
        NoArrastoVerificado = Nothing
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = True Then
            Dim arvore As TreeView = CType(sender, TreeView)
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub TreeView1_DragOver(sender As Object, e As DragEventArgs) Handles TreeView1.DragOver
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = False Then Exit Sub

        Dim arvore As TreeView = CType(sender, TreeView)
        ' The drag coordinates are screen-based and are converted to the tree's client area before
        ' the hit test.
        Dim pt As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
        Dim node As TreeNode = arvore.GetNodeAt(pt)

        ' If the hover target is unchanged and already checked in this drag, keep the effect its
        ' check gave and skip walking its ancestors again.
        If arvore.SelectedNode Is node AndAlso NoArrastoVerificado Is node Then
            e.Effect = EfeitoArrastoVerificado
            Exit Sub
        End If
        ' Selecting the hovered node is what gives TreeView1_DragDrop its destination.
        arvore.SelectedNode = node 'selecionar o node sobre o qual o mouse posicionar
        NoArrastoVerificado = node
        ' The cache holds None until the ancestor walk passes, so any rejection below leaves None
        ' cached for later DragOver events over the same node.
        EfeitoArrastoVerificado = DragDropEffects.None

        '-----------não permitir arrastar o treenode abaixo de outros node
        Dim nodearrastado As TreeNode = e.Data.GetData("System.Windows.Forms.TreeNode")
        Dim nivelnodearrastado As Integer = nodearrastado.Level

        ' Walks from the target up to the root. Dropping onto the dragged node or one of its
        ' descendants is rejected, since the walk reaches the dragged node; for example, dragging
        ' A onto its child B meets A one step up. Also rejected: any clouddriveapp or editorsql
        ' node on the path, a root node tagged "conexoes", a "conexoes" node at level 1 or deeper,
        ' and any level of 1 or more when the dragged node is a "conexoes" group.
        While Not node Is Nothing
            If node Is nodearrastado Then
                e.Effect = DragDropEffects.None
                Exit Sub
            ElseIf node.Tag.ToString.ToLower.Contains("clouddriveapp") Or node.Tag.ToString.ToLower.Contains("editorsql") Then
                e.Effect = DragDropEffects.None
                Exit Sub

            ElseIf node.Level = 0 And node.Tag.ToString.ToLower.Contains("conexoes") Then
                e.Effect = DragDropEffects.None
                Exit Sub
            ElseIf nodearrastado.Tag.ToString.ToLower.Contains("conexoes") And node.Level >= 1 Then
                e.Effect = DragDropEffects.None
                Exit Sub
            ElseIf node.Level >= 1 Then
                If node.Tag.ToString.ToLower.Contains("conexoes") Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            End If
            node = node.Parent
        End While
        ' Only a walk that reaches past the root without rejection caches Move.
        EfeitoArrastoVerificado = DragDropEffects.Move
    End Sub
    Private Sub TreeView1_DragDrop(sender As Object, e As DragEventArgs) Handles TreeView1.DragDrop
        'se for permitido arrastar os nodes
        '******NOTAS****
        'nodearrastado=o node sendo arrastado
        'nodedestino=o node sobre o qual o nodcarrastado está sendo arrastado

        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = False Then Exit Sub

        Try
            Dim arvore As TreeView = CType(sender, TreeView)
            Dim nodearrastado As TreeNode = e.Data.GetData("System.Windows.Forms.TreeNode")
            Dim nodedestino As TreeNode

            nodedestino = arvore.SelectedNode
            ' The destination tag's prefix, SUB or CONEX in any case, decides whether the drop
            ' does anything. Any other destination, or none, ignores the drop without a message.
            Dim IsSub As Boolean = IIf(Mid(nodedestino?.Tag, 1, 3).ToUpper = "SUB", True, False)
            Dim IsConnect As Boolean = IIf(Mid(nodedestino?.Tag, 1, 5).ToUpper = "CONEX", True, False)
            Dim nivel As Integer = nodearrastado.Level

            ' The dragged node's own rules are checked again here: a "conexoes" group cannot go
            ' below level 0, and clouddriveapp and editorsql nodes never move.
            If IsConnect Or IsSub Then
                If nodearrastado.Tag.ToString.ToLower.Contains("conexoes") And nodedestino.Level >= 1 Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                ElseIf nodearrastado.Tag.ToString.ToLower.Contains("clouddriveapp") Or nodearrastado.Tag.ToString.ToLower.Contains("editorsql") Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                ' The node is detached from its old parent before it is added under the
                ' destination, so it never has two parents.
                nodearrastado.Remove()
                If nodedestino Is Nothing Then
                    e.Effect = DragDropEffects.Copy
                    arvore.Nodes.Add(nodearrastado) 'adiciona um node da treeview

                Else
                    nodedestino.Nodes.Add(nodearrastado) 'adiciona o node arrastado sob o node de destino

                End If


                nodearrastado.EnsureVisible()
                arvore.SelectedNode = nodearrastado 'seleciona o node arrastado

                ' The ids are the text after the first '#'. For a tag such as "SUB#7", InStr gives
                ' 4, so Mid starts at 5 and returns "7".
                If Not IsNothing(nodedestino) And (IsConnect Or IsSub) Then
                    Dim Action As String = ""
                    Dim ID As String = Mid(nodedestino.Tag, InStr(nodedestino.Tag, "#", CompareMethod.Text) + 1, Len(nodedestino.Tag))
                    Dim IDarrastar As String = Mid(nodearrastado.Tag, InStr(nodearrastado.Tag, "#", CompareMethod.Text) + 1, Len(nodearrastado.Tag))
                    Dim nivelNodeDestino As Integer = nodedestino.Level
                    Action = NomeGrupo(ID)
                    ' For the group named "cloud drive app", compared here case-insensitively, the
                    ' node has already moved in the tree, but nothing is saved.
                    If Action.ToLower = "cloud drive app" Then
                        Exit Sub
                    End If
                    If nivelNodeDestino >= 1 And nodedestino.Tag.ToString.ToLower.Contains("conexoes") = True Then
                    Else
                    End If
                    ' IsSub is recomputed from the dragged node's tag, while IsConnect still comes
                    ' from the destination's tag.
                    IsSub = IIf(Mid(nodearrastado.Tag, 1, 3).ToUpper = "SUB", True, False)
                    IsConnect = IIf(Mid(nodedestino.Tag, 1, 5).ToUpper = "CONEX", True, False)

                    ' Whether the dragged node is a SUB or the destination is a CONEX,
                    ' TrocarSubGrupo is used unless the dragged tag mentions "dispositivos",
                    ' "impressora" or "computador". For example, a plain "SUB#3" dropped on
                    ' "CONEX#1" calls TrocarSubGrupo("1", "3"), while a tag containing
                    ' "computador" goes to TrocarGrupo.
                    If (IsConnect Or IsSub) And nodearrastado.Tag.ToString.ToLower.Contains("dispositivos") = False AndAlso nodearrastado.Tag.ToString.ToLower.Contains("impressora") = False AndAlso nodearrastado.Tag.ToString.ToLower.Contains("computador") = False Then
                        TrocarSubGrupo(ID, IDarrastar)
                    Else
                        TrocarGrupo(ID, IDarrastar)
                    End If
                    ' The tree is rebuilt from the saved data after the change is stored.
                    ListaTodosDispositivos("")
                End If
            End If
        Catch ex As Exception
            Logerrors(ex)
            PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub
    ''' <summary>
    ''' Starts a Move drag for every node except clouddriveapp and editorsql nodes. Errors here are
    ''' only logged, with no popup.
    ''' </summary>
    Private Sub TreeView1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles TreeView1.ItemDrag
        Try
            Dim arvore As TreeView = CType(sender, TreeView)
            Dim Tag1 As String = CType(e.Item, TreeNode).Tag.ToString.ToUpper
            If Tag1.ToLower.Contains("clouddriveapp") = False Then
                If Tag1.ToLower.Contains("editorsql") = False Then
                    DoDragDrop(e.Item, DragDropEffects.Move) 'drag and drop de itens da treeview1
                End If
            End If
        Catch ex As Exception
            Logerrors(ex)

        End Try
    End Sub
End Class
