' Handles the device tree's clicks and context-menu actions on the main form. A right-click picks
' the group menu or the item menu from the node's Tag and sets the favourite check mark. Any click
' on a child node selects the tab whose name matches that node. The menu items open FrmGrupos,
' FrmImpressoras, FrmDispositivos or FrmWizard in "novo" mode, taking the group id from the text
' after the last '#' in the selected Tag. On OK, each handler refreshes with AtualizarListagem and
' calls dispositivos.Findnode. The side panel's state lives in PainelDispositivos.Width (16
' closed, 250 open), and Option Compare Text makes every = and <> string comparison here
' case-insensitive.
Option Compare Text
Imports System.Media
Imports System.Windows
Imports System.Drawing
Imports BetterFolderBrowser
Imports System.Data.SQLite
Imports MetroFramework.Extensions
Imports System.Web
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms
Imports System.Windows.Forms.AxHost
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports AxWMPLib
Imports Google.Apis.Drive.v3.FilesResource
Imports Google.Apis.Drive.v3
Imports System.Data.SqlTypes
Imports System.Security.Permissions
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Security.Cryptography
Imports System.DirectoryServices

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs for any mouse button, but only right-clicks change the context menu; the group-menu
    ''' setup and tab lookup below run for every click on a node below the root. Root nodes (Level
    ''' 0) are ignored, and any exception, including one from a malformed Tag, is logged and shown
    ''' as a popup.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim lGrupo As Boolean
        Dim selecao As String
        Try
            If TreeView1.Nodes.Count > 0 Then
                ' A node counts as a group when its Tag begins with "SUB" in any case; e.g.
                ' "sub#3" is a group, "BOTSUB#3" is not.
                lGrupo = IIf(Mid(e.Node.Tag, 1, 3).ToUpper = "SUB", True, False)
                If e.Node.Level > 0 Then
                    If e.Button = MouseButtons.Right Then
                        ' The menu and label are cleared first, so CloudDrive and EditorSQL nodes
                        ' end up with no context menu and an empty lblBotaoClicado.
                        e.Node.ContextMenuStrip = Nothing
                        lblBotaoClicado.Text = ""
                        If Not e.Node.Tag.ToString.ToLower.Contains("clouddrive") Then
                            If Not e.Node.Tag.ToString.ToLower.Contains("editorsql") Then
                                If lGrupo Then
                                    e.Node.ContextMenuStrip = MenuGrupos
                                    ' lblBotaoClicado keeps the right-clicked node's Tag so the
                                    ' menu item handlers can read it once the menu opens.
                                    lblBotaoClicado.Text = e.Node.Tag
                                Else
                                    e.Node.ContextMenuStrip = MenuBotoes
                                    lblBotaoClicado.Text = e.Node.Tag
                                    Dim selectedText As String = lblBotaoClicado.Text
                                    Dim id As Integer
                                    ' Takes everything after the first '#'; for "BOT#42" InStr
                                    ' gives 4 and Mid starts at 5, yielding "42". With no '#',
                                    ' InStr returns 0 and the whole Tag is used, so the Integer
                                    ' conversion on the next line throws and lands in the Catch.
                                    selecao = Mid(selectedText, InStr(selectedText, "#", CompareMethod.Text) + 1, Len(selectedText))
                                    id = selecao
                                    ' The Favoritos check mark is reloaded from the database on
                                    ' each right-click, so it matches the item about to show the
                                    ' menu.
                                    If bancodedados.EhFavorito(id) = True Then
                                        FavoritosToolStripMenuItem.Checked = True
                                    Else
                                        FavoritosToolStripMenuItem.Checked = False
                                    End If
                                End If
                            Else
                                'não terei menu de contexto para o EditorSQL
                            End If
                        Else
                            'não terei menu de contexto para o CloudDrive
                        End If
                    End If
                    ' Unlike the right-click branch, this runs for any button, so a left-click on
                    ' a group also attaches MenuGrupos and disables GrupoToolStripMenuItem1, the
                    ' item that opens the new-group dialog.
                    If lGrupo Then
                        GrupoToolStripMenuItem1.Enabled = False
                        e.Node.ContextMenuStrip = MenuGrupos
                    End If
                    selecao = e.Node.Tag
                    ' The parent tag is read from the clicked node's own parent.
                    Dim tagPai As String = e.Node.Parent.Tag 'pegando node pai
                    ' Mid reads from position 6 up to just before the first '#'; for "ABCDEXYZ#7"
                    ' InStr is 9, so the length is 3 and the result is "XYZ". A '#' before
                    ' position 6, or none at all, gives a negative length, and Mid throws.
                    Dim trechoPai As String = Mid(tagPai, 6, InStr(tagPai, "#", CompareMethod.Text) - 6)

                    'Daqui pra baixo é o que o node filho ira usar pra saber se ele ja esta carregados em Tabs
                    Dim idPai As Integer
                    ' The parent group id is the text after the parent's first '#', converted
                    ' implicitly to Integer; a non-numeric suffix throws.
                    idPai = Mid(tagPai, InStr(tagPai, "#", CompareMethod.Text) + 1, Len(tagPai)) 'ID do grupo pai
                    ' A child's tab name is its own Tag plus "#" plus the parent id; e.g. Tag
                    ' "BOT#42" under parent id 7 looks for a tab named "BOT#42#7".
                    selecao = selecao & "#" & idPai 'selecao é o texto a ser buscado e que servira tb como nome da TAB
                    Dim lRetorno As Boolean
                    lRetorno = False
                    ' The first tab whose Name matches in any case is selected; when none matches
                    ' nothing changes, so this click never opens a tab by itself.
                    For Each item As Control In ControleTab.TabPages
                        If item.Name.ToUpper = selecao.ToUpper Then
                            ControleTab.SelectedTab = item
                            lRetorno = True
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    Private Sub GrupoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles GrupoToolStripMenuItem1.Click
        CriarNovoGrupo()
    End Sub
    ''' <summary>
    ''' Expands the side panel the way FecharMenuDispositivos opens it (width 250, tree, menu and
    ''' splitter visible), so the tree is shown even if it was collapsed.
    ''' </summary>
    Private Sub CriarNovoGrupo()
        PainelDispositivos.Visible = True
        PicListaMenu.Image = My.Resources.arrow_left
        PicListaMenuBottom.Image = PicListaMenu.Image
        PicListaMenu.BackColor = Color.White
        PicListaMenuBottom.BackColor = PicListaMenu.BackColor
        PainelDispositivos.Width = 250
        TreeView1.Visible = True
        PainelMenu1.Visible = True
        Splitter1.Visible = True
        TreeView1.Focus()
        ' "0" is the parent group passed when no usable node is selected, or when the selection is
        ' a CloudDrive or EditorSQL node.
        Dim grupo As String = "0"
        Try
            Dim tag As String = ""
            With TreeView1
                ' A node whose Tag is Nothing leaves tag as Nothing, which VB treats as equal to
                ' "" on the next line, so it also falls back to "0".
                If TreeView1.SelectedNode IsNot Nothing Then tag = TreeView1.SelectedNode.Tag
                If tag <> "" And (Not tag.ToUpper.Contains("CLOUDDRIVEAPP") AndAlso Not tag.ToUpper.Contains("EDITORSQL")) Then
                    ' LastIndexOf is zero-based and Mid one-based, so +2 starts right after the
                    ' last '#'; for "SUB#15" LastIndexOf is 3 and Mid starts at 5, giving "15". At
                    ' most _SettingsSysMenuID characters are taken; with no '#' the start is 1 and
                    ' the Tag is read from its beginning.
                    grupo = Mid(tag, tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                End If
                Dim frm As New FrmGrupos
                With frm
                    .LblCodigoGrupo.Text = grupo
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "novo"
                    .lblCodigo.Text = 0
                    .txtGrupo.Focus()
                End With
                ' AtualizarListagem and dispositivos.Findnode both receive the tag captured before
                ' the dialog opened, not anything from the new group.
                If frm.ShowDialog = DialogResult.OK Then
                    AtualizarListagem(tag) '(padrao  = nodeatual)
                    dispositivos.Findnode(TreeView1, tag, TreeView1.Nodes)
                End If
            End With
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' SelectedNode is tested first because every Tag check below dereferences it.
    ''' </summary>
    Private Sub ImpressorasToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ImpressorasToolStripMenuItem1.Click
        If IsNothing(TreeView1.SelectedNode) Then
            Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._SelecioneGrupoAntes, "erro64x64")
            Exit Sub
        End If
        If TreeView1.Nodes.Count > 0 Then
            ' Matching is on substrings of the lowercased Tag, so any Tag containing
            ' "clouddriveapp" anywhere is refused.
            If TreeView1.SelectedNode.Tag.ToString.ToLower.Contains("clouddriveapp") Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecioneGrupoAntes, "erro64x64")
                Exit Sub
            End If
            If TreeView1.SelectedNode.Tag.ToString.ToLower.Contains("editorsql") Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecioneGrupoAntes, "erro64x64")
                Exit Sub
            End If
            With TreeView1
                Dim tag As String = TreeView1.SelectedNode.Tag
                ' Same extraction as in CriarNovoGrupo: the text after the last '#', limited to
                ' _SettingsSysMenuID characters.
                Dim grupo As String = Mid(tag, tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                Dim frmText As New FrmImpressoras
                With frmText
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "novo"
                    .lblCodigo.Text = 0
                    ' The printer form receives the group id in txtGrupo, the node's index among
                    ' its siblings in lblNoSelecionado and the fixed type "Impressoras". Save and
                    ' delete start disabled, with code 0 for a new record.
                    .txtGrupo.Text = grupo
                    .Text = Idiomas._Impressoras & " - " & bancodedados.NomeGrupo(grupo)
                    .lblNoSelecionado.Text = TreeView1.SelectedNode.Index
                    .txtTipo.Text = "Impressoras"
                End With
                If frmText.ShowDialog = DialogResult.OK Then
                    AtualizarListagem(tag) 'padrao  = nodeatual 
                    dispositivos.Findnode(TreeView1, tag, TreeView1.Nodes)
                End If
            End With
        End If
    End Sub

    Private Sub BtnNovoImpressora_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' With nothing selected, TelaMensagem offers to reopen the group panel; otherwise
    ''' FrmDispositivos opens for the selected node's group.
    ''' </summary>
    Private Sub OutrosDispositivosToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles OutrosDispositivosToolStripMenuItem1.Click
        Dim tag As String
        Dim selecao As String
        Dim frmTexto As FrmDispositivos
        Dim lRetorno As DialogResult

        If IsNothing(TreeView1.SelectedNode) Then
            lRetorno = Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007") & " (" & Idiomas._Dispositivos & ")", Idiomas._SelecioneGrupoAntes & vbCrLf & vbCrLf & Idiomas._DesejaVoltaGrupos, True, True, "", My.Resources.ajuda, 314, 133, "finalizar")
            ' OK reopens the side panel the same way CriarNovoGrupo does, so the user can pick a
            ' group and retry.
            If lRetorno = Windows.Forms.DialogResult.OK Then
                Me.PainelDispositivos.Visible = True
                Me.PicListaMenu.Image = My.Resources.arrow_left
                Me.PicListaMenuBottom.Image = Me.PicListaMenu.Image
                Me.PicListaMenu.BackColor = Color.White
                Me.PicListaMenuBottom.BackColor = Me.PicListaMenu.BackColor
                Me.PainelDispositivos.Width = 250
                Me.TreeView1.Visible = True
                Me.PainelMenu1.Visible = True
                Me.Splitter1.Visible = True
                Me.TreeView1.Focus()
            End If
        Else
            Dim tagtext As String = ""
            selecao = ""
            tag = ""
            With TreeView1
                If selecao.Trim <> "" Then
                    lblGrupoSelecionado.Text = "CONEXOES" & "#" & selecao
                    frmTexto = New FrmDispositivos
                    With frmTexto
                        .btnSalvar.Enabled = False
                        .btnExcluir.Enabled = False
                        .lblAcao.Text = "novo"
                        .lblCodigo.Text = 0
                        .txtGrupo.Text = selecao
                        .Text = Idiomas._Dispositivos & " - " & bancodedados.NomeGrupo(selecao)
                        .lblNoSelecionado.Text = TreeView1.SelectedNode.Index
                        .txtTipo.Text = "dispositivos"

                    End With
                    If frmTexto.ShowDialog = DialogResult.OK Then
                        AtualizarListagem(tag) 'padrao  = nodeatual 
                        dispositivos.Findnode(TreeView1, tag, TreeView1.Nodes)
                    End If
                Else
                    If TreeView1.Nodes.Count > 0 Then
                        tag = TreeView1.SelectedNode.Tag
                        tagtext = TreeView1.SelectedNode.Text
                        selecao = Mid(tag, tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                        ' Contains("SUB") matches anywhere in the Tag, unlike the prefix test in
                        ' TreeView1_NodeMouseClick. For a match, lblGrupoSelecionado gets
                        ' "CONEXOES#" plus the main group from BuscarGrupoPrincipal; otherwise it
                        ' gets the Tag itself.
                        If tag.ToUpper.Contains("SUB") Then
                            lblGrupoSelecionado.Text = "CONEXOES" & "#" & bancodedados.BuscarGrupoPrincipal(selecao)
                        Else
                            lblGrupoSelecionado.Text = tag
                        End If
                        frmTexto = New FrmDispositivos
                        With frmTexto
                            .btnSalvar.Enabled = False
                            .btnExcluir.Enabled = False
                            .lblAcao.Text = "novo"
                            .lblCodigo.Text = 0
                            .txtGrupo.Text = selecao
                            .Text = Idiomas._Dispositivos & " - " & bancodedados.NomeGrupo(selecao)
                            .lblNoSelecionado.Text = TreeView1.SelectedNode.Index
                            .txtTipo.Text = "dispositivos"

                        End With
                        If frmTexto.ShowDialog = DialogResult.OK Then
                            AtualizarListagem(tag) 'padrao  = nodeatual 
                            dispositivos.Findnode(TreeView1, tag, TreeView1.Nodes)
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Only restores a maximized window; double-clicking a normal window does nothing.
    ''' </summary>
    Private Sub Panel2_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDoubleClick
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Uses the same validation and group extraction as the printer handler but opens FrmWizard,
    ''' whose two labels each look up the group name from the database. Any exception is logged and
    ''' reported with the _SelecionePasta message instead of the exception text.
    ''' </summary>
    Private Sub ComputadoresToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ComputadoresToolStripMenuItem1.Click
        Try
            If IsNothing(TreeView1.SelectedNode) Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecioneGrupoAntes, "erro64x64")
                Exit Sub
            End If
            If TreeView1.Nodes.Count > 0 Then
                If TreeView1.SelectedNode.Tag.ToString.ToLower.Contains("clouddriveapp") Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecioneGrupoAntes, "erro64x64")
                    Exit Sub
                End If
                If TreeView1.SelectedNode.Tag.ToString.ToLower.Contains("editorsql") Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecioneGrupoAntes, "erro64x64")
                    Exit Sub
                End If
                With TreeView1
                    Dim tag As String = TreeView1.SelectedNode.Tag
                    Dim grupo As String = Mid(tag, tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                    Dim frm As New FrmWizard
                    With frm
                        .lblGrupo.Text = grupo
                        .Text = Idiomas._AdicionarWizard & " - " & bancodedados.NomeGrupo(grupo)
                        .lblNomeGrupo.Text = "Grupo: " & bancodedados.NomeGrupo(grupo)
                        .lblAcao.Text = "novo"
                        .lblNoSelecionado.Text = TreeView1.SelectedNode.Index
                    End With
                    If frm.ShowDialog = DialogResult.OK Then
                        AtualizarListagem(tag) 'padrao  = nodeatual 
                        dispositivos.Findnode(TreeView1, tag, TreeView1.Nodes)
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._SelecionePasta, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' nMenu 0 drives the tree panel: lFechar True forces it closed and False toggles it. nMenu 1
    ''' only hides Splitter1 when lFechar is True, and any other value does nothing.
    ''' </summary>
    Public Sub FecharMenuDispositivos(nMenu As Integer, Optional lFechar As Boolean = False)
        If nMenu = 0 Then
            If lFechar Then
                ' The arrow points the way the panel would move next. When docked left ("L"), a
                ' closed panel shows arrow_right, otherwise arrow_left; the opening branch below
                ' uses the opposite pair.
                If bancodedados.dTreeViewDock = "L" Then
                    PicListaMenu.Image = My.Resources.arrow_right
                    PicListaMenuBottom.Image = PicListaMenu.Image
                Else
                    PicListaMenu.Image = My.Resources.arrow_left
                    PicListaMenuBottom.Image = PicListaMenu.Image
                End If
                PicListaMenu.BackColor = Color.White
                PicListaMenuBottom.BackColor = PicListaMenu.BackColor
                PainelDispositivos.Width = 16
                TreeView1.Visible = False
                PainelMenu1.Visible = False
                Splitter1.Visible = False
            Else
                ' Width 16 is the only value read as closed. A panel dragged to any other width
                ' counts as open and collapses on the next click. Anything that collapses the
                ' panel must use exactly 16, or the next click collapses it again instead of
                ' opening it.
                If PainelDispositivos.Width = 16 Then
                    If bancodedados.dTreeViewDock = "L" Then
                        PicListaMenu.Image = My.Resources.arrow_left
                        PicListaMenuBottom.Image = PicListaMenu.Image
                    Else
                        PicListaMenu.Image = My.Resources.arrow_right
                        PicListaMenuBottom.Image = PicListaMenu.Image
                    End If
                    PicListaMenu.BackColor = Color.White
                    PicListaMenuBottom.BackColor = PicListaMenu.BackColor
                    PainelDispositivos.Width = 250
                    TreeView1.Visible = True
                    PainelMenu1.Visible = True
                    Splitter1.Visible = True
                Else
                    If bancodedados.dTreeViewDock = "L" Then
                        PicListaMenu.Image = My.Resources.arrow_right
                        PicListaMenuBottom.Image = PicListaMenu.Image
                    Else
                        PicListaMenu.Image = My.Resources.arrow_left
                        PicListaMenuBottom.Image = PicListaMenu.Image
                    End If
                    PicListaMenu.BackColor = Color.White
                    PicListaMenuBottom.BackColor = PicListaMenu.BackColor
                    PainelDispositivos.Width = 16
                    TreeView1.Visible = False
                    PainelMenu1.Visible = False
                    Splitter1.Visible = False
                End If
            End If
        ElseIf nMenu = 1 Then
            If lFechar Then
                Splitter1.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Panel3 and both arrow pictures share this handler, so clicking any of them toggles the
    ''' panel.
    ''' </summary>
    Private Sub PicListaMenu_Click(sender As Object, e As EventArgs) Handles Panel3.Click, PicListaMenu.Click, PicListaMenuBottom.Click
        FecharMenuDispositivos(0, False)
    End Sub

    Private Sub PicMenu_Click(sender As Object, e As EventArgs)
        FecharMenuDispositivos(1, False)
    End Sub

End Class
