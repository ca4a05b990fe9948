' Handles the main window's connection tree, its tab strip of open connections, and resizing the
' window from its edges. Tree nodes, buttons and tabs carry tags of the form name#code. The
' handlers split a tag at '#', look for an already open tab with that tag, and either select that
' tab or ask dispositivos to open or connect one. lblBotaoClicado and lblGrupoSelecionado hold the
' tag picked by a mouse-down or tree selection, so that later menu handlers can read it. Form
' mouse handlers set ResizeDir from a 3-pixel border band, and the tab-control handlers share drag
' and click coordinates across MouseDown, MouseMove, MouseClick and MouseUp; Option Compare Text
' makes every string '=' here case-insensitive.
Option Compare Text

Imports System.Data.SqlClient

Imports System.Drawing.Imaging
Imports System.IO.Path
Imports System.ComponentModel
Imports MetroFramework
Imports ListViewPrinter
Imports Tulpep.NotificationWindow

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    'abrir conexao ao pressionar enter
    Private Sub AbrirConexaoSelecionada(ControleTreeView As TreeView)

        ' Opens the selected tree node's connection. Root nodes (level 0) and child nodes take
        ' separate paths, but both expect a Tag of the form name#code and both reuse an open tab
        ' whose Name equals that tag. Because of Option Compare Text, that Name comparison ignores
        ' case.
        If ControleTreeView.Nodes.Count > 0 Then

            If ControleTreeView.SelectedNode.Level = 0 Then
                Dim sTag As String = ControleTreeView.SelectedNode.Tag
                Dim sText As String = ControleTreeView.SelectedNode.Text
                Dim conteudo As String = sTag
                ' For the tag "editorsql#7", InStr returns 10, so nome is "editorsql" and Codigo
                ' is 7. Codigo is an Integer here, so the part after '#' has to convert to a
                ' number.
                Dim nome As String = Mid(conteudo, 1, InStr(conteudo, "#", CompareMethod.Text) - 1)
                Dim Codigo As Integer = Mid(conteudo, InStr(conteudo, "#", CompareMethod.Text) + 1, Len(conteudo))

                Dim Existe As Boolean = False
                Dim Conexao As String = nome & "#" & Codigo
                For Each ctrl As Control In ControleTab.TabPages
                    If ctrl.Name = sTag Then
                        ControleTab.SelectedTab = ctrl
                        Existe = True
                        Exit For
                    End If
                Next

                If Existe = False Then
                    ' The two checks are independent rather than ElseIf. A name that contains
                    ' neither substring opens nothing.
                    If nome.ToLower.Contains("clouddriveapp") Then
                        dispositivos.AbrirConexaoGrupo(sTag, sText, cmbTextoConexao, ControleTab)
                    End If

                    If nome.ToLower.Contains("editorsql") Then
                        dispositivos.AbrirConexaoGrupoEditorSQL(sTag, ControleTab, Nothing)
                    End If
                End If
            Else
                ' Clearing the node's context menu means a later right-click on this node shows no
                ' menu.
                ControleTreeView.SelectedNode.ContextMenuStrip = Nothing
                Dim _sTag As String = ControleTreeView.SelectedNode.Tag
                Dim _sText As String = ControleTreeView.SelectedNode.Text
                Dim _conteudo As String = _sTag

                ' Any child tag containing "conexoes" in any case stops here without opening a tab
                ' or connecting.
                If _sTag.ToLower.Contains("conexoes") Then
                    Exit Sub
                End If

                Dim _nome As String = Mid(_conteudo, 1, InStr(_conteudo, "#", CompareMethod.Text) - 1)
                ' Unlike the root branch, the code is kept as a String and passed to
                ' ConectarDispositivo unconverted.
                Dim _codigo As String = Mid(_conteudo, InStr(_conteudo, "#", CompareMethod.Text) + 1, Len(_conteudo))

                Dim _Existe As Boolean = False
                Dim _conexao As String = _nome & "#" & _codigo
                For Each ctrl As Control In ControleTab.TabPages
                    If ctrl.Name = _sTag Then
                        ControleTab.SelectedTab = ctrl
                        _Existe = True
                        Exit For
                    End If
                Next

                If _Existe = False Then
                    If _nome.ToUpper = "CONEXOES" Then
                        dispositivos.AbrirConexaoGrupo(_sTag, _sText, cmbTextoConexao, ControleTab)
                    Else
                        ' The cloud-storage entries only show a permission message first. The
                        ' connect call below still runs for them.
                        If _sText.ToLower = "dropbox" Or _sText.ToLower = "google drive" Or _sText.ToLower = "onedrive" Then
                            Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), lblPermissaoGrupoCloud.Text, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
                        End If
                        dispositivos.ConectarDispositivo(_codigo, _conexao, False, 0, False, False)
                    End If
                End If
            End If
        End If
    End Sub

#Region "REDIMENCIONAR FORM"
    'pressionar ENTER sobre o nome da conexao
    Private Sub TreeView1_KeyDown(sender As Object, e As KeyEventArgs) Handles TreeView1.KeyDown
        ' On Error Resume Next means a missing selection or a failed open is silently skipped, so
        ' the key press simply does nothing.
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            AbrirConexaoSelecionada(TreeView1)
        ElseIf e.KeyCode = Keys.F2 Then
            ' F2 reuses the rename menu item's Click handler instead of duplicating the rename
            ' logic.
            RenomearToolStripMenuItem.PerformClick()
        End If
    End Sub

    Private Sub FrmTelaInicial_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ' Releasing the button ends any resize intent, which also puts the cursor back to default
        ' through the ResizeDir setter.
        ResizeDir = ResizeDirection.None
    End Sub

    Private Sub FrmTelaInicial_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A maximized window is never resized from its edges. With ResizeDir at None, ResizeForm
        ' sends nothing, so a plain click inside the form is ignored.
        If e.Button = MouseButtons.Left And WindowState <> FormWindowState.Maximized Then
            ResizeForm(ResizeDir)
        End If
    End Sub

    Private Sub FrmTelaInicial_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        ' Corners are tested before edges, so a point inside both bands picks the diagonal. For a
        ' form 800 wide, (799, 1) gives TopRight, not Right or Top.
        If e.Location.X < 3 And e.Location.Y < 3 Then
            ResizeDir = ResizeDirection.TopLeft
        ElseIf e.Location.X < 3 And e.Location.Y > Me.Height - 3 Then
            ' The bottom-left corner and the left edge set their own directions.
            ResizeDir = ResizeDirection.BottomLeft
        ElseIf e.Location.X > Me.Width - 3 And e.Location.Y > Me.Height - 3 Then
            ResizeDir = ResizeDirection.BottomRight
        ElseIf e.Location.X > Me.Width - 3 And e.Location.Y < 3 Then
            ResizeDir = ResizeDirection.TopRight
        ElseIf e.Location.X < 3 Then
            ResizeDir = ResizeDirection.Left
        ElseIf e.Location.X > Me.Width - 3 Then
            ResizeDir = ResizeDirection.Right
        ElseIf e.Location.Y < 3 Then
            ResizeDir = ResizeDirection.Top
        ElseIf e.Location.Y > Me.Height - 3 Then
            ResizeDir = ResizeDirection.Bottom
        Else
            ResizeDir = ResizeDirection.None
        End If
    End Sub

    Private Sub FrmTelaInicial_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        ' Leaving the form drops the resize direction, so the resize cursor does not stay on after
        ' the pointer exits.
        ResizeDir = ResizeDirection.None
    End Sub
#End Region

    Private Sub FrmTelaInicial_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Only the Normal state can be resized from the edges, so maximizing or minimizing clears
        ' any pending direction and cursor.
        If Me.WindowState <> FormWindowState.Normal Then
            ResizeDir = ResizeDirection.None
        End If

        If Me.WindowState = FormWindowState.Maximized Then
            picStatus.Visible = False
            Me.Padding = New Padding(0, 0, 0, 0)
            ' While maximized, the menu item offers Restore. Minimizing switches it back to
            ' Maximize, and a return to Normal leaves its text and image unchanged.
            MaximizarToolStripMenuItem.Text = Idiomas._btnRestore
            MaximizarToolStripMenuItem.Image = My.Resources.Restore
        Else
            picStatus.Visible = True
            Me.Padding = New Padding(0, 0, 0, 0)
        End If

        If Me.WindowState = FormWindowState.Minimized Then
            MaximizarToolStripMenuItem.Text = Idiomas._btnMaximize
            MaximizarToolStripMenuItem.Image = My.Resources.Maximize
        End If
    End Sub

    Private Sub CmbTextoConexao_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbTextoConexao.SelectedValueChanged
    End Sub

    Private Sub MenuSanfona(ByVal Botao As Button, ByVal Controle As Panel, ByVal TamanhoTotal As Integer, ByVal Incremento As Integer, ByVal Passo As Integer, ByVal CorFundoUp As Color, ByVal CorFundoDown As Color)
        ' Accordion toggle: a panel exactly at TamanhoTotal collapses to Incremento, and a panel
        ' at any other height expands to TamanhoTotal. Passo is expected to be positive, because
        ' the loops step toward their end values with it.
        Dim DeAltura As Integer
        If Controle.Height = TamanhoTotal Then
            For DeAltura = TamanhoTotal To Incremento Step -Passo
                Controle.Height -= DeAltura
            Next
            ' The final height is assigned explicitly after the loop, so the loop's intermediate
            ' height changes never decide the result. With TamanhoTotal 200 and Incremento 40, a
            ' collapse always ends at 40.
            Controle.Height = Incremento
            Botao.BackColor = CorFundoDown
            ' Because of Option Compare Text, "sair" or "SAIR" also keeps the exit icon. The
            ' expanded branch below makes the same check.
            If Botao.Text = "Sair" Then
                Botao.Image = My.Resources.sair
            Else
                Botao.Image = My.Resources.setabaixo
            End If
            Botao.Font = New Font(Botao.Font.FontFamily, Botao.Font.Size, FontStyle.Regular)
        Else
            For DeAltura = Incremento To TamanhoTotal Step Passo
                Controle.Height += DeAltura
            Next
            Controle.Height = TamanhoTotal
            Botao.BackColor = CorFundoUp
            ' A bold font marks the expanded section, and a regular font marks a collapsed one.
            Botao.Font = New Font(Botao.Font.FontFamily, Botao.Font.Size, FontStyle.Bold)
            If Botao.Text = "Sair" Then
                Botao.Image = My.Resources.sair
            Else
                Botao.Image = My.Resources.setacima
            End If
        End If
    End Sub

    Private Sub BotaoMenu6_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnNovoGrupo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        CriarNovoGrupo()
    End Sub

    Private Sub BotaoMouseDown(sender As Object, e As MouseEventArgs)
        Dim Botao As Button = sender
        ' A button's Tag is expected to be name#code, like the tree tags. Only the raw tag is
        ' kept, because the context menu handlers below parse it again from lblBotaoClicado.
        Dim conteudo As String = Botao.Tag
        Dim nome As String = Mid(conteudo, 1, InStr(conteudo, "#", CompareMethod.Text) - 1)
        Dim Codigo As Integer = Mid(conteudo, InStr(conteudo, "#", CompareMethod.Text) + 1, Len(conteudo))

        ' lblBotaoClicado is the shared state between this mouse-down and the Conectar and
        ' Propriedades menu items. An empty text means no button has been pressed yet.
        lblBotaoClicado.Text = conteudo
        If e.Button = Windows.Forms.MouseButtons.Left Then
        End If
    End Sub

    Private Sub ConectarToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ConectarToolStripMenuItem1.Click
        If lblBotaoClicado.Text <> "" Then
            Dim conteudo As String = lblBotaoClicado.Text
            Dim nome As String = Mid(conteudo, 1, InStr(conteudo, "#", CompareMethod.Text) - 1)
            Dim Codigo As String = Mid(conteudo, InStr(conteudo, "#", CompareMethod.Text) + 1, Len(conteudo))

            Dim Existe As Boolean = False
            For Each ctrl As Control In ControleTab.TabPages
                ' The open-tab check here compares the tab's Tag, whereas AbrirConexaoSelecionada
                ' compares the tab's Name with the tag.
                If ctrl.Tag = conteudo Then
                    ControleTab.SelectedTab = ctrl
                    Existe = True
                    Exit For
                End If
            Next

            If Existe = False Then dispositivos.ConectarDispositivo(Codigo, conteudo, False, 0, False, False)

        End If
    End Sub

    ' botoes menus de conexoes

    Private Sub PropriedadesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PropriedadesToolStripMenuItem.Click

        If lblBotaoClicado.Text <> "" Then
            Dim conteudo As String = lblBotaoClicado.Text
            Dim nome As String = Mid(conteudo, 1, InStr(conteudo, "#", CompareMethod.Text) - 1)
            Dim Codigo As Integer = Mid(conteudo, InStr(conteudo, "#", CompareMethod.Text) + 1, Len(conteudo))
            ' No is the selected node's parent index, passed to the edit form and to the list
            ' rebuild; 0 when no node or a top-level node is selected.
            Dim No As Integer = If(TreeView1.SelectedNode Is Nothing OrElse TreeView1.SelectedNode.Parent Is Nothing, 0, TreeView1.SelectedNode.Parent.Index)
            Dim Nivel As Integer = If(TreeView1.SelectedNode Is Nothing, 0, TreeView1.SelectedNode.Level)

            ' ConteudoGrupo is the tree tag of the group that owns this item. ListarGrupos uses it
            ' to rebuild that group after an edit.
            Dim ConteudoGrupo As String = "CONEXAO#" & bancodedados.BuscarGrupo(Codigo)

            ' Because of ToLower, only these three names (in any case) open an edit form, each in
            ' "alterar" mode with save and delete disabled. Any other name skips straight to the
            ' refresh below.
            If nome.ToLower = "impressoras" Then
                Dim fImp As New FrmImpressoras
                With fImp
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = Codigo
                    .lblNoSelecionado.Text = No
                    .Timer1.Enabled = True
                End With

                If fImp.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' On OK the tree is rebuilt around the owning group, together with the
                    ' position from No and Nivel.
                    dispositivos.ListarGrupos(TreeView1, ControleTab, "", ConteudoGrupo, True, No, Nivel)
                    ListaTodosDispositivos("")
                End If
                fImp = Nothing
            ElseIf nome.ToLower = "dispositivos" Then
                Dim frmd As New FrmDispositivos
                With frmd
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = Codigo
                    .lblNoSelecionado.Text = No
                    .Timer1.Enabled = True
                End With
                If frmd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dispositivos.ListarGrupos(TreeView1, ControleTab, "", ConteudoGrupo, True, No, Nivel)
                    ListaTodosDispositivos("")
                End If
                frmd = Nothing
            ElseIf nome.ToLower = "computadores" Then
                Dim frm As New FrmComputadores
                With frm
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = Codigo
                    .lblNoSelecionado.Text = No
                    .Timer1.Enabled = True
                End With
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dispositivos.ListarGrupos(TreeView1, ControleTab, "", ConteudoGrupo, True, No, Nivel)
                    ListaTodosDispositivos("")
                End If
                frm = Nothing
            Else
            End If

            ' This refresh and re-selection run whether or not a form was shown or confirmed, so
            ' after an OK the device list is filled twice.
            ListaTodosDispositivos("")
            dispositivos.Findnode(TreeView1, conteudo, TreeView1.Nodes)
        End If
    End Sub
    Private Sub ControleTab_MouseMove(sender As Object, e As MouseEventArgs) Handles ControleTab.MouseMove
        ' Over the tab strip the form-edge resize is cancelled, so the cursor returns to default
        ' there.
        ResizeDir = ResizeDirection.None

        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        ' Dragging starts only after the pointer leaves a rectangle of the system drag size
        ' centred on the MouseDown point, so a small jitter during a click does not start a drag.
        Dim DragRect As New Rectangle(DragStartPosition, Size.Empty)
        DragRect.Inflate(SystemInformation.DragSize)
        Dim abaSobMouse As TabPage = HoverTab()

        If abaSobMouse IsNot Nothing Then
            If Not DragRect.Contains(e.X, e.Y) Then
                ' DoDragDrop blocks until the drop ends. It carries the tab under the pointer, not
                ' the selected tab.
                ControleTab.DoDragDrop(abaSobMouse, DragDropEffects.All)
            End If
        End If

        DragStartPosition = Point.Empty
        If (e.Button = MouseButtons.Left) Then
            'Calculate the distance dragged
            Dim deltaX As Integer = pTabControlClickStartPosition.X - e.X
            Dim deltaY As Integer = pTabControlClickStartPosition.Y - e.Y

            ' Only movement left or up gives a positive delta. Starting at (100,10) with an offset
            ' of 20, moving to (70,10) gives deltaX 30 and starts a Move drag of the selected tab,
            ' while moving right gives a negative delta that never triggers.
            If deltaX > iTabControlFlyOffPixelOffset Or deltaY > iTabControlFlyOffPixelOffset Then
                ControleTab.DoDragDrop(ControleTab.SelectedTab, DragDropEffects.Move)
                ' Resetting the start point after the drag stops the same gesture from starting a
                ' second drag on the next move.
                pTabControlClickStartPosition = New Point()
            End If
        Else
            pTabControlClickStartPosition = New Point()
        End If
    End Sub

    'FECHAR GUIA AO CLICAR COM O BOTAO DO MEIO DO MOUSE

    Private Sub ControleTab_MouseDown(sender As Object, e As MouseEventArgs) Handles ControleTab.MouseDown
        ' Errors in this handler are skipped silently instead of interrupting the mouse press.
        On Error Resume Next
        If e.Button = MouseButtons.Middle Then
            ' The middle-button position is stored for ControleTab_MouseClick, which works out
            ' from it which tab to close.
            m_MouseCoords = New Point(e.X, e.Y)
        End If

        Dim conteudo As String = ""
        Dim nome As String = ""

        ' DragStartPosition is recorded on every press and is the centre of the drag-threshold
        ' rectangle in ControleTab_MouseMove.
        DragStartPosition = New Point(e.X, e.Y)
        If e.Button = MouseButtons.Left And ControleTab.Cursor <> Cursors.Default Then
            startPoint = e.Location
            isInResizing = True
            ' The fly-off start point is set only when the strip's cursor is not the default.
            ' Otherwise it stays wherever the last reset left it.
            pTabControlClickStartPosition = e.Location
        End If


        ' The connections panel is hidden whenever no tab is open, and every close path below
        ' repeats this check.
        If ControleTab.TabPages.Count = 0 Then
            PainelConexoes.Visible = False
        End If
    End Sub

    Private Sub ControleTab_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ControleTab.SelectedIndexChanged
        Dim sTag As String
        Dim Texto As String
        Dim nome As String
        Dim Codigo As Integer

        ' Parsing the selected tab's tag to name and an Integer code happens inside Try, so a tag
        ' without '#' or with a non-numeric code is only logged through ErrorLogs.
        Try
            If ControleTab.TabCount = 0 Then
                Return
            End If

            ' Tabs without a Tag are left alone.
            If IsNothing(ControleTab.SelectedTab.Tag) Then
                Exit Sub
            Else
                sTag = ControleTab.SelectedTab.Tag
            End If

            Texto = sTag
            nome = Mid(Texto, 1, InStr(Texto, "#", CompareMethod.Text) - 1)
            Codigo = Mid(Texto, InStr(Texto, "#", CompareMethod.Text) + 1, Len(Texto))

            If IsNothing(sTag) Then
                Exit Sub
            Else
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    'montagem do menu de conexões ao clicar no botão do mouse
    Private Sub ControleTab_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ControleTab.MouseClick

        ' Closing with the middle button depends on the FecharGuiaBotaoMeio setting and on
        ' m_MouseCoords from MouseDown. MouseUp clears those coordinates, so this relies on
        ' WinForms raising MouseClick before MouseUp.
        If Me.FecharGuiaBotaoMeio = True Then
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                If ControleTab.TabPages.Count > 0 Then
                    Dim TabClicada As Integer = -1
                    For indice As Integer = 0 To ControleTab.TabPages.Count - 1
                        ' The loop does not stop at the first hit, so when several tab rectangles
                        ' contain the point the last one wins.
                        If ControleTab.GetTabRect(indice).Contains(m_MouseCoords) Then
                            TabClicada = indice
                        End If
                    Next
                    If TabClicada > -1 Then
                        Dim sTAG As String = ControleTab.TabPages(TabClicada).Tag
                        Dim selecao As Boolean = False
                        selecao = Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._FecharEstaJanela & " " & ControleTab.TabPages(TabClicada).Text.Trim & " ?", True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK
                        If selecao = True Then
                            ControleTab.TabPages.RemoveAt(TabClicada)
                            If ControleTab.TabPages.Count > 0 Then
                                ' After a close the first tab is selected, not the one next to the
                                ' closed tab.
                                ControleTab.SelectedIndex = 0
                            End If
                            If ControleTab.TabPages.Count = 0 Then
                                PainelConexoes.Visible = False
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then

            'Loop através das guias
            For i As Integer = 0 To ControleTab.TabPages.Count - 1
                'Obter o TabRect de guia atual e ajuste adequadamente para "X" botão somente
                Dim tabRect As Rectangle = ControleTab.GetTabRect(i)
                ' The hot area is a 29x19 box at the top-left corner of each tab. A click there
                ' opens the tab's menu or asks to close the tab, and a click elsewhere on the tab
                ' only selects it.
                Dim closeButtonRect As New Rectangle(tabRect.Left + 0, tabRect.Top + 0, 29, 19)

                'Se a área de retângulo fechar o botão contém onde clicou, molde o recorte daquela guia
                If closeButtonRect.Contains(e.Location) Then
                    Dim sTag As String = ControleTab.TabPages(i).Tag

                    Dim exp As Integer = InStr(sTag, "#", CompareMethod.Text)
                    ' The guard covers tags without '#'. InStr then returns 0, so nome becomes the
                    ' first character and Codigo below becomes the whole tag. For "computador#12",
                    ' nome is "computador" and Codigo is "12".
                    Dim nome As String = Mid(sTag, 1, IIf(exp - 1 < 0, 1, exp - 1))
                    Dim Codigo As String = Mid(sTag, InStr(sTag, "#", CompareMethod.Text) + 1, Len(sTag))
                    Dim NomeTab As String = ControleTab.TabPages(i).Name
                    Dim cod As String = Mid(NomeTab, InStr(sTag, "#", CompareMethod.Text) + 1, Len(sTag))

                    ' Because of Option Compare Text, a tab whose code is "mp3player" in any case
                    ' gets neither a menu nor a close prompt.
                    If Codigo = "mp3player" Then
                        Exit Sub
                    Else
                        Idiomas.Traduzir()
                    End If
                    If nome.ToLower.Contains("computador") Then
                        ' Each menu item's Tag is an action prefix followed by NAME#code, and the
                        ' reconnect tag adds "#false". Whatever handles these items has to read
                        ' that layout.
                        Me.MenuAbaConexaoPropriedade.Tag = "10006" & nome.ToUpper & "#" & Codigo
                        Me.MenuAbaConexaoReconectar.Tag = "10007" & nome.ToUpper & "#" & Codigo & "#false"
                        Me.MenuAbaConexaoFechar.Tag = "10008" & nome.ToUpper & "#" & Codigo
                        Me.MenuAbaConexaoTelnet.Tag = "99999" & nome.ToUpper & "#" & Codigo

                        MenuAbaConexao.Show(ControleTab, e.Location)

                        ' The menu is already on screen when the Telnet item's visibility is set
                        ' from the database for this code.
                        Dim useTel As Boolean = bancodedados.UsaTelnet(Codigo)
                        If useTel Then
                            MenuAbaConexaoTelnet.Visible = True
                        Else
                            MenuAbaConexaoTelnet.Visible = False
                        End If
                    Else

                        Dim frm As New FrmFinalizar
                        With frm
                            .btnSim.Text = Idiomas._Sim
                            .btnNao.Text = Idiomas._Nao
                            .Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007")
                            .lblMensagem.Text = Idiomas._FecharEstaJanela & " " & ControleTab.TabPages(i).Text.Trim & "?"
                            .chkMostrar.Visible = False
                        End With

                        Dim img As DialogResult = frm.ShowDialog(Me)
                        frm.Dispose()
                        If img = Windows.Forms.DialogResult.OK Then
                            ' Exit Sub right after RemoveAt stops the loop from going on with tab
                            ' indices that have shifted. If the user cancels, the loop keeps
                            ' checking the remaining tabs.
                            ControleTab.TabPages.RemoveAt(i)
                            If ControleTab.TabPages.Count = 0 Then
                                PainelConexoes.Visible = False
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End If
        If ControleTab.TabPages.Count = 0 Then
            PainelConexoes.Visible = False
        End If
    End Sub

    Private Sub ControleTab_MouseUp(sender As Object, e As MouseEventArgs) Handles ControleTab.MouseUp
        ' Point is a structure, so Nothing resets the stored middle-click position to (0,0).
        m_MouseCoords = Nothing
    End Sub


    Private Sub EditarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditarToolStripMenuItem.Click
        Dim _tag As String = ""
        Dim condigo As String = ""

        If condigo.Trim <> "" Then
            lblGrupoSelecionado.Text = "CONEXOES#" & condigo
            Dim frm As New FrmGrupos
            With frm
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = condigo
                .Timer1.Enabled = True
            End With

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                dispositivos.ListarGrupos(TreeView1, ControleTab, "", lblGrupoSelecionado.Text, True, 0, 1)
                ListaTodosDispositivos("")
            End If
            frm = Nothing
        Else
            If TreeView1.Nodes.Count > 0 Then
                Dim conteudo As String = TreeView1.SelectedNode.Tag
                _tag = conteudo
                ' LastIndexOf is 0-based and Mid is 1-based, so +2 starts just after the last '#'.
                ' For "CONEXOES#15", LastIndexOf gives 8, Mid starts at 10 and returns "15",
                ' limited to _SettingsSysMenuID characters. A tag without '#' gives a start of 1,
                ' which is the whole tag.
                condigo = Mid(_tag, _tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                lblGrupoSelecionado.Text = _tag

                Dim frm As New FrmGrupos
                With frm
                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = condigo
                    .Timer1.Enabled = True
                End With

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dispositivos.ListarGrupos(TreeView1, ControleTab, "", lblGrupoSelecionado.Text, True, 0, 1)
                    ListaTodosDispositivos("")
                End If
                frm = Nothing
            End If
            ' Findnode reselects the edited group by its tag after the tree rebuild. With no
            ' nodes, _tag is still "".
            dispositivos.Findnode(TreeView1, _tag, TreeView1.Nodes)
        End If
    End Sub

    Private Sub ExcluirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirToolStripMenuItem.Click
        Dim _tag As String = ""
        Dim codigo As String = ""
        Dim CodPrinc As Integer = 0

        If codigo.Trim <> "" Then
            lblGrupoSelecionado.Text = "CONEXOES#" & codigo
            Dim frm As New FrmGrupos
            With frm
                .btnSalvar.Enabled = False
                .lblAcao.Text = "excluir"
                .lblCodigo.Text = codigo
                .txtGrupo.ReadOnly = True
                .Timer1.Enabled = True
            End With

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                dispositivos.ListarGrupos(TreeView1, ControleTab, "novo", "", True, 0, 1)
                ListaTodosDispositivos("")
            End If
            frm = Nothing
        Else
            If TreeView1.Nodes.Count > 0 Then
                Dim conteudo As String = TreeView1.SelectedNode.Tag
                _tag = conteudo
                ' The code is cut out the same way as in EditarToolStripMenuItem_Click, just after
                ' the last '#'.
                codigo = Mid(_tag, _tag.LastIndexOf("#") + 2, _SettingsSysMenuID)
                CodPrinc = bancodedados.BuscarGrupoPrincipal(codigo)
                lblGrupoSelecionado.Text = _tag

                Dim frm As New FrmGrupos
                With frm
                    .btnSalvar.Enabled = False
                    ' The group form opens in "excluir" mode with saving disabled and the name
                    ' read-only, so the only action it offers is confirming the delete.
                    .lblAcao.Text = "excluir"
                    .lblCodigo.Text = codigo
                    .txtGrupo.ReadOnly = True
                    .Timer1.Enabled = True
                End With

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' A subgroup's tree is rebuilt from its main group, and other tags are rebuilt
                    ' from the tag itself. IIf evaluates both arguments, so BuscarGrupoPrincipal
                    ' is called in either case.
                    dispositivos.ListarGrupos(TreeView1,
                                              ControleTab, "",
                                              IIf(_tag.ToUpper.Contains("SUBCONEXOES"), bancodedados.BuscarGrupoPrincipal(codigo), _tag),
                                              True, 0, 1)

                    ListaTodosDispositivos("")
                    dispositivos.Findnode(TreeView1, _tag, TreeView1.Nodes)
                End If
            End If
        End If

    End Sub

#Region "REDIMENSIONAR E MOVER"

    ''' <summary>
    ''' Setting the direction also sets the matching resize cursor, so the cursor always shows what
    ''' a left press on the border will do (same as FrmCapturarTela).
    ''' </summary>
    Public Property ResizeDir() As ResizeDirection
        Get
            Return _resizeDir
        End Get
        Set(ByVal value As ResizeDirection)
            _resizeDir = value
            Select Case value
                Case ResizeDirection.Left, ResizeDirection.Right
                    Me.Cursor = Cursors.SizeWE
                Case ResizeDirection.Top, ResizeDirection.Bottom
                    Me.Cursor = Cursors.SizeNS
                ' The two corners on one diagonal share a cursor, so eight directions map onto
                ' four cursors.
                Case ResizeDirection.BottomLeft, ResizeDirection.TopRight
                    Me.Cursor = Cursors.SizeNESW
                Case ResizeDirection.BottomRight, ResizeDirection.TopLeft
                    Me.Cursor = Cursors.SizeNWSE
                Case Else
                    Me.Cursor = Cursors.Default
            End Select
        End Set
    End Property

    Private Sub MoveForm()
        ' Mouse capture is released first so that Windows can take the mouse. The fake non-client
        ' press on the caption then starts the system's own window-move loop.
        ReleaseCapture()
        SendMessage(Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

    Private Sub ResizeForm(ByVal direction As ResizeDirection)
        ' -1 marks "no edge". None, or any value not listed, therefore sends no message.
        Dim dir As Integer = -1
        Select Case direction
            Case ResizeDirection.Left
                dir = HTLEFT
            Case ResizeDirection.TopLeft
                dir = HTTOPLEFT
            Case ResizeDirection.Top
                dir = HTTOP
            Case ResizeDirection.TopRight
                dir = HTTOPRIGHT
            Case ResizeDirection.Right
                dir = HTRIGHT
            Case ResizeDirection.BottomRight
                dir = HTBOTTOMRIGHT
            Case ResizeDirection.Bottom
                dir = HTBOTTOM
            Case ResizeDirection.BottomLeft
                dir = HTBOTTOMLEFT
        End Select

        If dir <> -1 Then
            ReleaseCapture()
            ' Sending a non-client press with the edge's hit-test code makes Windows run its own
            ' resize loop for that edge or corner until the button is released.
            SendMessage(Handle, WM_NCLBUTTONDOWN, dir, 0)
        End If
    End Sub

    ''' <summary>
    ''' The tab page whose tab is under the mouse pointer, or Nothing.
    ''' </summary>
    Private Function HoverTab() As TabPage
        ' Cursor.Position is in screen coordinates, while GetTabRect works in the tab control's
        ' client coordinates, hence the conversion. The first tab that contains the point is
        ' returned.
        Dim ponto As Point = ControleTab.PointToClient(Cursor.Position)
        For i As Integer = 0 To ControleTab.TabPages.Count - 1
            If ControleTab.GetTabRect(i).Contains(ponto) Then Return ControleTab.TabPages(i)
        Next
        Return Nothing
    End Function
#End Region

End Class
