' Adds SQL-editor autocomplete items and the form's handlers for database configuration, closing
' query tabs and editing properties. Each autocomplete item decides in Compare whether it appears
' for the typed fragment. InsertEnterSnippet also carries a position from Compare into its
' replacement text. The three close handlers take the active tab's name from the close button's
' tooltip and confirm through translated messages. They match tabs by name ignoring case, and then
' share one block that clears and disables the close buttons once no tab remains. Option Compare
' Text makes this file's = and <> string comparisons case-insensitive.
Option Compare Text

Imports System.Data.Odbc
Imports FastColoredTextBoxNS
Imports System.Text.RegularExpressions
Imports Npgsql
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Data.OleDb

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pairs a bookmark index with the editor box it belongs to.
    ''' </summary>
    Public Class BookmarkInfo
        Public iBookmark As Integer
        Public tb As FastColoredTextBox
    End Class

    Private Class InsertEnterSnippet
        Inherits AutocompleteItem

        ''' <summary>
        ''' Break point found by Compare and read by GetTextForReplace, so Compare must have made
        ''' the item visible before it is applied; it is Place.Empty until then.
        ''' </summary>
        Dim enterPlace As Place

        Public Sub New()
            MyBase.New("[Line break]")
            enterPlace = Place.Empty
        End Sub

        ''' <summary>
        ''' Scans leftwards from the fragment's start on a clone, so the live fragment is not moved.
        ''' The first ')' met makes the item visible and fixes the break point just after it. The
        ''' scan stops at column 0 and hides the item if no ')' was found.
        ''' </summary>
        Public Overrides Function Compare(ByVal fragmentText As String) As CompareResult
            Dim r As Range = Me.Parent.Fragment.Clone

            While r.Start.iChar > 0
                If r.CharBeforeStart = ")" Then

                    enterPlace = r.Start

                    Return CompareResult.Visible
                End If

                r.GoLeftThroughFolded()
            End While

            Return CompareResult.Hidden
        End Function

        ''' <summary>
        ''' Moves the live fragment's start back to the stored break point, so everything from just
        ''' after ')' to the fragment's end is replaced by a line break followed by that same text.
        ''' Example: on 'where (a)and' with fragment 'and', the result is a newline then 'and'.
        ''' </summary>
        Public Overrides Function GetTextForReplace() As String
            Dim r As Range = Me.Parent.Fragment

            Dim [end] = r.[End]

            r.Start = enterPlace
            r.[End] = r.[End]

            Dim newText = Environment.NewLine + r.Text

            Return newText
        End Function

        Public Overrides Sub OnSelected(ByVal popupMenu As AutocompleteMenu, ByVal e As SelectedEventArgs)
            MyBase.OnSelected(popupMenu, e)

            ' Indents the new line only when the editor box has auto-indent switched on.
            If Me.Parent.Fragment.tb.AutoIndent Then
                Me.Parent.Fragment.tb.DoAutoIndent()
            End If
        End Sub

        Public Overrides Property ToolTipTitle() As String
            Get
                Return "Insert line break after ')'"
            End Get
            Set(ByVal value As String)

            End Set
        End Property

    End Class

    Private Class DeclarationSnippet
        Inherits SnippetAutocompleteItem

        Public Sub New(ByVal snippet As String)
            MyBase.New(snippet)
        End Sub

        ''' <summary>
        ''' Shows the item when the fragment starts a word in its text, ignoring case. Escaping
        ''' makes typed characters such as '.' or '(' match literally. Example: fragment 'fro'
        ''' matches '\bfro' in 'SELECT * FROM'.
        ''' </summary>
        Public Overrides Function Compare(ByVal fragmentText As String) As CompareResult
            Dim pattern = Regex.Escape(fragmentText)
            If Regex.IsMatch(Me.Text, "\b" + pattern, RegexOptions.IgnoreCase) Then
                Return CompareResult.Visible
            End If
            Return CompareResult.Hidden
        End Function

    End Class

    Private Class InserirCampos
        Inherits SnippetAutocompleteItem

        Public Sub New(ByVal snippet As String)
            MyBase.New(snippet)
        End Sub

        ''' <summary>
        ''' Same word-start, case-insensitive test as DeclarationSnippet: fragment 'nom' shows an
        ''' item whose text holds the word 'nome'.
        ''' </summary>
        Public Overrides Function Compare(ByVal fragmentText As String) As CompareResult
            Dim pattern = Regex.Escape(fragmentText)
            If Regex.IsMatch(Me.Text, "\b" + pattern, RegexOptions.IgnoreCase) Then
                Return CompareResult.Visible
            End If
            Return CompareResult.Hidden
        End Function

    End Class

    Private Class InsertSpaceSnippet
        Inherits AutocompleteItem

        ''' <summary>
        ''' Regex whose groups 1, 2 and 3 are the parts that InsertSpaces separates with spaces.
        ''' </summary>
        Private ReadOnly pattern As String

        Public Sub New(ByVal pattern As String)
            MyBase.New("")
            Me.pattern = pattern
        End Sub

        ''' <summary>
        ''' Default pattern: leading digits, then letters or underscores, then optional digits,
        ''' covering the whole fragment.
        ''' </summary>
        Public Sub New()
            Me.New("^(\d+)([a-zA-Z_]+)(\d*)$")
        End Sub

        ''' <summary>
        ''' Stores the spaced text as the item's Text, so the menu shows and inserts it. The item
        ''' stays hidden when the pattern fails or spacing changes nothing.
        ''' </summary>
        Public Overrides Function Compare(ByVal fragmentText As String) As CompareResult
            If Regex.IsMatch(fragmentText, pattern) Then
                Me.Text = InsertSpaces(fragmentText)
                If Me.Text <> fragmentText Then
                    Return CompareResult.Visible
                End If
            End If
            Return CompareResult.Hidden
        End Function

        Public Function InsertSpaces(ByVal fragment As String) As String
            Dim m = Regex.Match(fragment, pattern)
            If m Is Nothing Then
                Return fragment
            End If
            ' With both outer groups empty there is nothing to separate, so the fragment comes
            ' back unchanged.
            If m.Groups(1).Value = "" AndAlso m.Groups(3).Value = "" Then
                Return fragment
            End If
            ' Joins the groups with single spaces and trims, which drops the trailing space when
            ' group 3 is empty: '12abc3' gives '12 abc 3', and '10rows' gives '10 rows'.
            Return (m.Groups(1).Value + " " + m.Groups(2).Value + " " + m.Groups(3).Value).Trim()
        End Function

        Public Overrides Property ToolTipTitle() As String
            Get
                ' The tooltip shows the spaced result computed by the last Compare.
                Return Me.Text
            End Get
            Set(ByVal value As String)

            End Set
        End Property


    End Class

    Private Sub BtnDataBaseConfig_Click(sender As Object, e As EventArgs) Handles BtnDataBaseConfig.Click
        Dim Autenticacao As New FrmAutenticacao()

        ' Salvando Antes variaveis 
        FuncoesSQL.TxtServidoresAntes = TxtServidores.Text
        FuncoesSQL.LblBancoConectadoAntes = LblBancoConectado.Text
        FuncoesSQL.BtnBancosAntes = BtnBancos.Text
        FuncoesSQL.LblPrevilegioAntes = LblPrevilegio.Text
        FuncoesSQL.LblAutenticacaoAntes = LblAutenticacao.Text

        ' Only an OK from the authentication dialog applies its choices; the values read below are
        ' those FuncoesSQL holds once the dialog has closed.
        If Autenticacao.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True

            FuncoesSQL.TIPO_BANCO_SELECIONADO = FuncoesSQL.TipoBancoSelecionado

            LblAutenticacao.Text = CStr(FuncoesSQL.AutenticacaoSelecionado)

            BtnBancos.Text = FuncoesSQL.BancoConexao
            BtnBancos.Tag = FuncoesSQL.BancoConexao

            ' Lists the server's databases for the connection database, then sets the button text
            ' again so it ends on that database.
            MostrarBancosServidor(FuncoesSQL.BancoConexao)
            BtnBancos.Text = FuncoesSQL.BancoConexao


            ' Opens the connection through the open button's own Click handler, running the same
            ' path as a user click.
            BtnAbrirConexaoBanco.PerformClick()

            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False


        Else
            ' On cancel, settings are saved through SalvarConfiguracoesINI(True) only when no
            ' server is selected and authentication is 0.
            If FuncoesSQL.ServidorSelecionado = "" And FuncoesSQL.AutenticacaoSelecionado = 0 Then
                SalvarConfiguracoesINI(True)
            End If
        End If

    End Sub

    Private Sub BtnFecharAbaAtiva_Click(sender As Object, e As EventArgs) Handles BtnFecharAbaAtiva.Click
        If ControleTabSQL.SelectedIndex >= 0 Then
            ' The active tab's name is the tooltip minus its translated prefix (message 10036) and
            ' the space after it.
            Dim Aba = BtnFecharAbaAtiva.ToolTipText.Replace(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10036") & " ", "")
            ' The question reads message 10045, the tab name, message 10046 and '?', under the
            ' title from message 10007.
            Dim Resultado = MsgBox(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10045") & " " & Aba & " " & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10046") & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"))
            If Resultado = MsgBoxResult.No Then
                Exit Sub
            End If
            ' Exit For right after the removal keeps the forward loop from reading indexes that
            ' shifted.
            For i As Integer = 0 To ControleTabSQL.TabPages.Count - 1
                If Aba.ToLower = ControleTabSQL.TabPages(i).Text.ToLower Then
                    ' Under Mono, the next tab that takes a closed selected tab's index is neither shown
                    ' nor announced (SelectedIndexChanged): it is selected before the close.
                    If i = ControleTabSQL.SelectedIndex AndAlso i < ControleTabSQL.TabCount - 1 Then ControleTabSQL.SelectedIndex = i + 1
                    ' The focus leaves the tabs first, as in BtnFecharTodasAbas_Click.
                    DivisorTelasPrincipal.ActiveControl = ControleTabSQL
                    ControleTabSQL.TabPages.RemoveAt(i)
                    Exit For
                End If
            Next

        End If
        ' Runs even when no tab was selected. With no tabs left, the tooltip and tag are cleared
        ' so a later close cannot reuse a stale name, and all three close buttons are disabled.
        If ControleTabSQL.TabCount = 0 Then
            BtnFecharAbaAtiva.ToolTipText = ""
            BtnFecharAbaAtiva.Tag = ""
            BtnFecharAbaAtiva.Enabled = False
            BtnFecharTodasAbas.Enabled = False
            BtnFecharTodasAbasExcetoAtiva.Enabled = False
        End If

    End Sub

    Private Sub BtnFecharTodasAbas_Click(sender As Object, e As EventArgs) Handles BtnFecharTodasAbas.Click
        Dim Resultado = MsgBox(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10044"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"))
        ' Any answer other than No closes every tab.
        If Resultado <> MsgBoxResult.No Then
            If ControleTabSQL.TabCount > 0 Then
                ' Under Mono, removing the page that holds the focus hands it to the tab control,
                ' which then reads a selected page already gone, and a new selection focuses its
                ' page again: the first tab (removed last) is selected, and the focus leaves the
                ' tabs through their split container, which keeps its own active control.
                ControleTabSQL.SelectedIndex = 0
                DivisorTelasPrincipal.ActiveControl = ControleTabSQL
                ControleTabSQL.TabPages.Clear()
            End If
        Else
            Exit Sub
        End If
        If ControleTabSQL.TabCount = 0 Then
            BtnFecharAbaAtiva.ToolTipText = ""
            BtnFecharAbaAtiva.Tag = ""
            BtnFecharAbaAtiva.Enabled = False
            BtnFecharTodasAbas.Enabled = False
            BtnFecharTodasAbasExcetoAtiva.Enabled = False
        End If

    End Sub

    Private Sub BtnFecharTodasAbasMenosAtiva_Click(sender As Object, e As EventArgs) Handles BtnFecharTodasAbasExcetoAtiva.Click
        If ControleTabSQL.SelectedIndex >= 0 Then
            Dim Aba = BtnFecharAbaAtiva.ToolTipText.Replace(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10036") & " ", "")
            Dim Resultado = MsgBox(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10047"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"))
            If Resultado <> MsgBoxResult.No Then
                ' With a single tab there is nothing to close, and the button states are left as
                ' they are.
                If ControleTabSQL.TabPages.Count = 1 Then
                    Exit Sub
                End If
                ' Keeps the tab named in the tooltip and closes every other tab.
                FecharAbasExetoAtiva(Aba)
            Else
                Exit Sub
            End If
        End If
        ' Zero tabs can remain here only if no tab's text matched the name taken from the tooltip.
        If ControleTabSQL.TabCount = 0 Then
            BtnFecharAbaAtiva.ToolTipText = ""
            BtnFecharAbaAtiva.Tag = ""
            BtnFecharAbaAtiva.Enabled = False
            BtnFecharTodasAbas.Enabled = False
            BtnFecharTodasAbasExcetoAtiva.Enabled = False
        End If
    End Sub

    Private Sub FecharAbasExetoAtiva(TagBotao As String)
        ' From the last tab down, so removing a tab shifts none of those still to be checked.
        For i As Integer = ControleTabSQL.TabPages.Count - 1 To 0 Step -1
            ' Every tab whose text equals the name, ignoring case, is kept, so tabs sharing the
            ' active tab's name survive too.
            If Not TagBotao.ToLower = ControleTabSQL.TabPages(i).Text.ToLower Then
                ControleTabSQL.TabPages.RemoveAt(i)
            End If
        Next
    End Sub

    Private Sub ControleTabSQL_MouseDown(sender As Object, e As MouseEventArgs) Handles ControleTabSQL.MouseDown
        ' A middle click anywhere on the tab control closes the tab named in the tooltip, not the
        ' one under the pointer, and still asks for confirmation.
        If e.Button = MouseButtons.Middle Then
            BtnFecharAbaAtiva.PerformClick()
        End If
    End Sub

    Private Sub BtnPropriedades_Click(sender As Object, e As EventArgs) Handles BtnPropriedades.Click
        Dim conect As New FrmEditorSqlPropriedades
        Dim Resultado = conect.ShowDialog()

        ' Settings are reloaded only when the properties dialog returns OK.
        If Resultado = DialogResult.OK Then
            bancodedados.ConsultarConfiguracoes()
        End If
    End Sub


End Class
