' Runs the SQL editor form's query tabs: it opens dropped files into tabs, draws and tracks line
' bookmarks, loads saved settings when the form starts, keeps the status bar's line and column
' current, and handles the toolbar's clipboard and result-mode buttons. Each tab's controls are
' found by a name plus a suffix kept in BtnFecharAbaAtiva.Tag, so every per-tab method works on
' whichever tab that Tag points to. Option Compare Text makes the = comparisons on strings in this
' file ignore case.
Option Compare Text

Imports System.IO
Imports System.Drawing.Drawing2D
Imports FastColoredTextBoxNS

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Offers a copy effect only for file drops, so other dragged data is refused before DragDrop
    ''' runs.
    ''' </summary>
    Private Sub TxtQuery_DragOver(sender As Object, e As DragEventArgs)

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' The FileDrop data is an array of full paths, converted implicitly to String() and passed on
    ''' as is.
    ''' </summary>
    Private Sub TxtQuery_DragDrop(sender As Object, e As DragEventArgs)

        Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
        AbrirArquivoDragDrop(files)

    End Sub

    ''' <summary>
    ''' Opens each path in its own tab, or switches to the tab that already shows it. Matching works
    ''' because an opened tab's Text is set to its full path further down. Any exception stops the
    ''' rest of the list, and it is logged and shown in a popup.
    ''' </summary>
    Public Sub AbrirArquivoDragDrop(files As String())

        Dim jaExiste As Boolean = False

        Try

            If IsNothing(files) Then Exit Sub

            For x As Integer = 0 To files.Count - 1

                ' Reset for each file so a match on one path does not stop the next path from
                ' opening.
                jaExiste = False

                For Each p As TabPage In ControleTabSQL.TabPages

                    If p.Text.ToLower = files(x).ToLower Then

                        ControleTabSQL.SelectedTab = p

                        jaExiste = True

                        Exit For

                    End If

                Next

                If Not jaExiste Then

                    ' The per-tab suffix is read after this click, so it reflects whatever the
                    ' new-tab command left in BtnFecharAbaAtiva.Tag.
                    BtnQueryNovo.PerformClick()

                    Dim Tag As String = BtnFecharAbaAtiva.Tag
                    Dim BtnTabPage As String = "TabPage" & Tag
                    Dim TxtQuery As String = "TxtQuery" & Tag
                    Dim StatusStripQuery As String = "StatusStripQuery" & Tag
                    Dim LblArquivo As String = "LblArquivo" & Tag
                    Dim LblError As String = "LblError" & Tag

                    ' These detached labels stand in if no status item with the expected name
                    ' exists, so the later Text assignment still has an object to write to.
                    Dim LblArquivoTabPage As New ToolStripStatusLabel
                    Dim LblErrorTabPage As New ToolStripStatusLabel

                    Dim TabPage1 As TabPage = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, BtnTabPage), TabPage)
                    Dim TxtQueryTxtQuery As FastColoredTextBox = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)
                    Dim StatusStripQueryTabPage As StatusStrip = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, StatusStripQuery), StatusStrip)

                    ' Items are walked as Object, so Name is late-bound. Each name is compared
                    ' without regard to case.
                    For Each statusProperty As Object In StatusStripQueryTabPage.Items

                        If statusProperty.Name = LblArquivo Then
                            LblArquivoTabPage = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
                        End If

                        If statusProperty.Name = LblError Then
                            LblErrorTabPage = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
                        End If

                    Next

                    ' If the new tab has no editor by the expected name, the tab stays empty and
                    ' the file is not recorded as recent.
                    If TxtQueryTxtQuery IsNot Nothing Then

                        Dim Lines As String() = File.ReadAllLines(files(x))
                        Dim Line As String

                        For Each Line In Lines

                            ' Each line gets a trailing space and a newline, so a file with lines
                            ' "a" and "b" becomes "a \r\nb \r\n" in the editor.
                            TxtQueryTxtQuery.Text += Line & " " & vbNewLine

                        Next

                        TxtQueryTxtQuery.SelectionStart = 0

                        LblArquivoTabPage.Text = files(x)

                        ' The full path becomes the tab caption, which is what the duplicate check
                        ' at the top of the loop compares.
                        TabPage1.Text = files(x)

                        BtnFecharAbaAtiva.ToolTipText = TabPage1.Text

                        UpdateRecentFiles(files(x))

                    End If

                End If

            Next

        Catch ex As Exception

            Logerrors(ex)

            Call PopupShow("Erro", ex.Message, "erro64x64")

        End Try

    End Sub

    ''' <summary>
    ''' Draws a 15 by 15 red-to-white gradient circle with a light blue outline at the left edge of
    ''' every line whose UniqueId is in the editor's bookmark list. The list comes from the TbInfo
    ''' stored in the editor's Tag.
    ''' </summary>
    Private Sub TxtQuery_PaintLine(sender As Object, e As PaintLineEventArgs)

        Dim tb As TbInfo = TryCast((TryCast(sender, FastColoredTextBox)).Tag, TbInfo)

        If tb.bookmarksLineId.Contains(TryCast(sender, FastColoredTextBox)(e.LineIndex).UniqueId) Then
            Using brush As New LinearGradientBrush(New Rectangle(0, e.LineRect.Top, 15, 15), Color.White, Color.Red, 45.0F)
                e.Graphics.FillEllipse(brush, 0, e.LineRect.Top, 15, 15)
            End Using
            e.Graphics.DrawEllipse(Pens.PowderBlue, 0, e.LineRect.Top, 15, 15)
        End If

    End Sub

    ''' <summary>
    ''' Drops the bookmark entries of deleted lines so their ids are no longer listed after the
    ''' lines are gone.
    ''' </summary>
    Private Sub TxtQuery_LineRemoved(sender As Object, e As LineRemovedEventArgs)
        Dim tb As TbInfo = TryCast((TryCast(sender, FastColoredTextBox)).Tag, TbInfo)

        For Each id As Integer In e.RemovedLineUniqueIds

            If tb.bookmarksLineId.Contains(id) Then

                tb.bookmarksLineId.Remove(id)
                tb.bookmarks.Remove(id)

            End If
        Next
    End Sub

    Private Sub FrmEditorSQL_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Turns off the WinForms check that raises an error when a control is used from a thread
        ' other than the one that created it.
        CheckForIllegalCrossThreadCalls = False

        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride

        ToolStrip2.Renderer = New OverrideControls.ToolStripOverride

        StatusStrip6.Renderer = New OverrideControls.ToolStripOverride

        ' Translates the menus, context menus and form texts into the language in _IdiomaPadrao,
        ' using the "editorsql" section.
        TraduzirXML.TraduzirMenuToolStrip(_IdiomaPadrao, "editorsql", Me, ToolStrip1)

        TraduzirXML.TraduzirMenuToolStrip(_IdiomaPadrao, "editorsql", Me, ToolStrip2)

        TraduzirXML.TraduzirMenuToolStripDropDownButton(_IdiomaPadrao, "editorsql", Me, BtnQuerySalvar)

        TraduzirXML.TraduzirMenuToolStripDropDownButton(_IdiomaPadrao, "editorsql", Me, ToolStripDropDownButton1)

        TraduzirXML.TraduzirMenuContexto(_IdiomaPadrao, "editorsql", Me, cmMain)

        TraduzirXML.TraduzirMenuContexto(_IdiomaPadrao, "editorsql", Me, MenuTabelas)

        TraduzirXML.TraduzirMenuContexto(_IdiomaPadrao, "editorsql", Me, MenuArvore)

        TraduzirXML.TraduzirMenuContexto(_IdiomaPadrao, "editorsql", Me, MenuGrid)

        TraduzirXML.TraduzirTextosFormulario(_IdiomaPadrao, "editorsql", Me)

        ConsultarConfiguracoes()

        ' Loads the saved connection from the "Conexao Banco de Dados" section of the INI file.
        ' Each call's last argument is the value used when the key is missing.
        FuncoesSQL.BancoConexao = ReadIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", "")

        FuncoesSQL.TipoBancoSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Tipo", "")

        FuncoesSQL.ServidorSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Servidor", "")

        FuncoesSQL.AutenticacaoSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Autenticacao", 0)

        FuncoesSQL.PrevilegioSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio1", 0)

        FuncoesSQL.PrevilegioTextoSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Previlegio2", "")

        FuncoesSQL.UsuarioSelecionado = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Usuario", "")

        FuncoesSQL.SenhaSelecionada = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Senha", "")

        FuncoesSQL.PortaSelecionada = ReadIni(ArquivoINI, "Conexao Banco de Dados", "Porta", 0)

        FuncoesSQL.LogCompleto = ReadIni(ArquivoINI, "Conexao Banco de Dados", "LogCompleto", True)

        FuncoesSQL.AbrirBancoAbertura = ReadIni(ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", False)

        FuncoesSQL.AbrirCampoBancoAbertura = ReadIni(ArquivoINI, "Conexao Banco de Dados", "AbrirCamposBancoDados", False)

        LblAutenticacao.Text = FuncoesSQL.AutenticacaoSelecionado

        FuncoesSQL.TIPO_BANCO_SELECIONADO = FuncoesSQL.TipoBancoSelecionado

        LblTipoConexaoConectada.Text = FuncoesSQL.TipoBancoSelecionado

        TxtServidores.Text = FuncoesSQL.ServidorSelecionado

        LblBancoConectado.Text = FuncoesSQL.BancoConexao

        BtnLogCompleto.Checked = FuncoesSQL.LogCompleto

        ' No tab exists yet, so the active-tab suffix is empty and the close-tab buttons start
        ' disabled.
        FuncoesSQL.lDentroSistema = True

        BtnFecharAbaAtiva.ToolTipText = ""

        BtnFecharAbaAtiva.Tag = ""

        BtnFecharAbaAtiva.Enabled = False

        BtnFecharTodasAbas.Enabled = False

        BtnFecharTodasAbasExcetoAtiva.Enabled = False

        MostrarBancosServidor(FuncoesSQL.BancoConexao)

        ' When the setting to open the database at start is on, the saved database name is put on
        ' the database button and the open-connection button is clicked as if by the user.
        If FuncoesSQL.AbrirBancoAbertura Then
            BtnBancos.Text = FuncoesSQL.BancoConexao
            BtnBancos.Tag = FuncoesSQL.BancoConexao
            BtnAbrirConexaoBanco.PerformClick()
        End If

        LoadRecentFiles()

    End Sub

    ''' <summary>
    ''' Updates the active tab's line, column and selection labels. The labels are found by the same
    ''' name-plus-suffix lookup used for opening files.
    ''' </summary>
    Private Sub ContaLinCol()

        Dim Tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & Tag
        Dim StatusStripQuery As String = "StatusStripQuery" & Tag
        Dim LblLinha As String = "LblLinha" & Tag
        Dim LblColuna As String = "LblColuna" & Tag
        Dim LblSelecao As String = "LblSelecao" & Tag
        Dim LblAlterou As String = "LblAlterou" & Tag

        Dim LblLinhaStatus As New ToolStripStatusLabel
        Dim LblColunaStatus As New ToolStripStatusLabel
        Dim LblSelecaoStatus As New ToolStripStatusLabel
        Dim LblAlterouStatus As New ToolStripStatusLabel

        Dim TxtQueryTxtQuery As FastColoredTextBox = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)
        Dim StatusStripQueryTabPage As StatusStrip = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, StatusStripQuery), StatusStrip)

        For Each statusProperty As Object In StatusStripQueryTabPage.Items

            If statusProperty.Name = LblLinha Then
                LblLinhaStatus = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
            End If

            If statusProperty.Name = LblColuna Then
                LblColunaStatus = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
            End If

            If statusProperty.Name = LblSelecao Then
                LblSelecaoStatus = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
            End If

            If statusProperty.Name = LblAlterou Then
                LblAlterouStatus = StatusStripQueryTabPage.Items.Item(statusProperty.Name)
            End If

        Next

        ' iLine and iChar count from zero, so a caret at the very start shows "Ln 1" and "Col 1".
        Dim line As Integer = TxtQueryTxtQuery.Selection.Start.iLine
        Dim col As Integer = TxtQueryTxtQuery.Selection.Start.iChar

        LblLinhaStatus.Text = "Ln " & (line + 1)
        LblColunaStatus.Text = "Col " & (col + 1)

        ' The selection label shows the selected character count in brackets, for example "[12]",
        ' and shows "[0]" when nothing is selected.
        If TxtQueryTxtQuery.SelectionLength > 0 Then
            LblSelecaoStatus.Text = "[" & TxtQueryTxtQuery.SelectionLength & "]"
        Else
            LblSelecaoStatus.Text = "[0]"
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the status labels after every key release in an editor.
    ''' </summary>
    Private Sub TxtQuery_KeyUp(sender As Object, e As KeyEventArgs)

        ContaLinCol()

    End Sub

    ''' <summary>
    ''' Refreshes the status labels after a mouse click moves the caret or selection.
    ''' </summary>
    Private Sub TxtQuery_MouseUp(sender As Object, e As MouseEventArgs)

        ContaLinCol()

    End Sub

    Private Sub BtnQueryNovo_Click(sender As Object, e As EventArgs) Handles BtnQueryNovo.Click
        NovaAbaQuery()
    End Sub

    Private Sub BtnQueryRecortar_Click(sender As Object, e As EventArgs) Handles BtnQueryRecortar.Click

        ' With no tabs open there is no editor to act on, so the command does nothing. The copy
        ' and paste commands below use the same guard.
        If ControleTabSQL.TabCount = 0 Then Exit Sub

        ' Works on the editor of the tab named by the active-tab suffix.
        Dim Tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & Tag
        Dim TxtQueryTxtQuery As FastColoredTextBox = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        TxtQueryTxtQuery.Cut()

    End Sub

    Private Sub BtnQueryCopiar_Click(sender As Object, e As EventArgs) Handles BtnQueryCopiar.Click

        If ControleTabSQL.TabCount = 0 Then Exit Sub

        Dim Tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & Tag
        Dim TxtQueryTxtQuery As FastColoredTextBox = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        TxtQueryTxtQuery.Copy()

    End Sub

    Private Sub BtnQueryColar_Click(sender As Object, e As EventArgs) Handles BtnQueryColar.Click

        If ControleTabSQL.TabCount = 0 Then Exit Sub

        Dim Tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & Tag
        Dim TxtQueryTxtQuery As FastColoredTextBox = DirectCast(FuncoesSQL.RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        TxtQueryTxtQuery.Paste()

    End Sub

    ''' <summary>
    ''' Sets the shared Grade flag to grid mode and checks only the grid button, so the two
    ''' result-mode buttons always show opposite states.
    ''' </summary>
    Private Sub BtnQueryGrid_Click(sender As Object, e As EventArgs) Handles BtnQueryGrid.Click

        Grade = True

        BtnQueryGrid.Checked = Grade

        BtnQueryTexto.Checked = Not Grade

    End Sub

    ''' <summary>
    ''' Sets the shared Grade flag to text mode and checks only the text button.
    ''' </summary>
    Private Sub BtnQueryTexto_Click(sender As Object, e As EventArgs) Handles BtnQueryTexto.Click

        Grade = False

        BtnQueryGrid.Checked = Grade

        BtnQueryTexto.Checked = Not Grade

    End Sub

End Class
