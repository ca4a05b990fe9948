' Event handlers for a SQL editor form's menus and toolbars. The table buttons (backup, rename,
' delete) open a new query tab, find that tab's editor and write SQL for the chosen database type
' into it without running it. Every handler finds per-tab controls by joining a base name with
' BtnFecharAbaAtiva.Tag, which the tab-selection handler keeps equal to the active tab's Tag. The
' search handlers share lstStr and DGVTotal: changing the search text or column clears them, and
' each Enter press builds the match list if it is empty, then moves to the next match. Option
' Compare Text makes the string comparisons in this file (=, <>, Select Case, InStr) ignore case.
Option Compare Text


Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.DirectoryServices.ActiveDirectory
Imports System.Windows.Forms
Imports BetterFolderBrowserNS
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Util
Imports MySql.Data.MySqlClient

Partial Public Class FrmEditorSQL
    Inherits Form

    ''' <summary>
    ''' Number of matches found when the match list was last built from empty. It is kept while
    ''' lstStr shrinks, so the label shows the total and not how many are left; zero means no count
    ''' has been taken yet.
    ''' </summary>
    Public DGVTotal As Integer

    ''' <summary>
    ''' Row indexes of matching grid rows, stored as strings. Each Enter press takes one from the
    ''' front, so the list is a queue of rows not yet visited.
    ''' </summary>
    Public lstStr As New List(Of String)

    ''' <summary>
    ''' Writes a script that copies the table named in LblNoClicado.Tag into a new table. The new
    ''' name is the old name, an underscore, and the current short date and time with slashes and
    ''' colons removed.
    ''' </summary>
    Private Sub BackupToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles BackupToolStripMenuItem1.Click
        Dim _tabFechada As String
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox
        Dim _NomeTab As String
        Dim _Query As String
        Dim _NomeTabAntiga As String
        Dim _NomeTabNova As String

        ' The tag is read only after the new-tab click. If that click selects the new tab, the
        ' selection handler has already set BtnFecharAbaAtiva.Tag, so TxtQuery is the new tab's
        ' editor.
        BtnQueryNovo.PerformClick()
        _tabFechada = CStr(BtnFecharAbaAtiva.Tag)
        TxtQuery = RecursiveFindControl(ControleTabSQL, "TxtQuery" + _tabFechada)


        _NomeTab = ""
        _NomeTabNova = ""
        _NomeTab = CStr(LblNoClicado.Tag)

        _NomeTabNova = _NomeTab + "_" + Now.ToShortDateString().Replace("/", "") + Now.ToShortTimeString().Replace(":", "")

        ' An empty type and ORACLE leave the new editor unchanged. For MS SQL Server and MySQL,
        ' the leading DROP lets the script run again for the same name, and one statement creates
        ' the copy and fills it. SQLite's WHERE 0 matches no rows, so the CREATE copies only the
        ' columns and the INSERT that follows copies the data.
        Select Case TIPO_BANCO_SELECIONADO
            Case ""
            Case "MS SQL SERVER"
                TxtQuery.Text = "DROP TABLE IF EXISTS " + _NomeTabNova + ";--Limpar a tabela caso exista" + vbNewLine + " SELECT * INTO " & _NomeTabNova & " FROM " & _NomeTab & ";"
            Case "MS ACCESS"
                TxtQuery.Text = "SELECT * INTO " & _NomeTabNova & " FROM " & _NomeTab & ";"
            Case "SQLITE"
                TxtQuery.Text = "DROP TABLE IF EXISTS " + _NomeTabNova + ";--Limpar a tabela caso exista" + vbNewLine + " CREATE TABLE " + _NomeTabNova + " AS SELECT * FROM " & _NomeTab & " WHERE 0;--Criar uma nova tabela na mesma estrutura da tabela origem" +
                  vbNewLine + "INSERT INTO " + _NomeTabNova + " SELECT * FROM " + _NomeTab + ";--Inserir dados"
            Case "MYSQL"
                TxtQuery.Text = "DROP TABLE IF EXISTS " + _NomeTabNova + ";--Limpar a tabela caso exista" + vbNewLine + " CREATE TABLE IF NOT EXISTS " & _NomeTabNova & " SELECT * FROM " & _NomeTab & ";--Criar uma nova tabela na mesma estrutura da tabela origem"
            Case "ORACLE"
            Case "POSTGRES"
                ' As for SQLite, WHERE false copies only the columns and the INSERT copies the rows.
                TxtQuery.Text = "DROP TABLE IF EXISTS " + _NomeTabNova + ";--Limpar a tabela caso exista" + vbNewLine + "CREATE TABLE " + _NomeTabNova + " AS SELECT * FROM " + _NomeTab + " WHERE false;--Criar uma nova tabela na mesma estrutura da tabela origem" + vbNewLine + "INSERT INTO " + _NomeTabNova + " SELECT * FROM " + _NomeTab + ";--Inserir dados"
        End Select

        ' Puts the caret at the start, so the script can be read or run from the top.
        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

    End Sub

    ''' <summary>
    ''' Writes a rename statement with the placeholder [nome_da_nova_tabela] and selects the whole
    ''' placeholder, so the user's typing replaces it. For MS Access there is no rename statement:
    ''' the script copies the table into the new name and then drops the old one.
    ''' </summary>
    Private Sub BtnRenomearTabela_Click(sender As Object, e As EventArgs) Handles BtnRenomearTabela.Click
        Dim _tabFechada As String
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox
        Dim _TreeViewAtivo As TreeNode
        Dim _Query As String
        Dim _NomeTabAntiga As String
        Dim _NomeTabNova As String
        Dim _PosInicial As Integer
        Dim _PosFinal As Integer

        BtnQueryNovo.PerformClick()
        _tabFechada = CStr(BtnFecharAbaAtiva.Tag)
        TxtQuery = RecursiveFindControl(ControleTabSQL, "TxtQuery" + _tabFechada)

        _TreeViewAtivo = TvTabelas.SelectedNode

        _PosInicial = 0
        _PosFinal = 0

        Select Case TIPO_BANCO_SELECIONADO
            Case "MS SQL SERVER"
                TxtQuery.Text = "EXEC sp_rename '" & _TreeViewAtivo.Tag & "', '[nome_da_nova_tabela]'; "
                _PosInicial = InStr(TxtQuery.Text, "[")
                _PosFinal = InStr(TxtQuery.Text, "]")
            Case "MS ACCESS"
                TxtQuery.Text = "SELECT * INTO [nome_da_nova_tabela] FROM " & _TreeViewAtivo.Tag & ";" & vbNewLine & "DROP TABLE " & _TreeViewAtivo.Tag & ";"
                _PosInicial = InStr(TxtQuery.Text, "[")
                ' For MS Access the search for ']' starts at the '[' just found, so a ']' earlier
                ' in the text is skipped.
                _PosFinal = InStr(_PosInicial, TxtQuery.Text, "]")
            Case "SQLITE"
                TxtQuery.Text = "ALTER TABLE " & _TreeViewAtivo.Tag & " RENAME TO [nome_da_nova_tabela];"
                _PosInicial = InStr(TxtQuery.Text, "[")
                _PosFinal = InStr(TxtQuery.Text, "]")
            Case "MYSQL"
                TxtQuery.Text = "RENAME TABLE " & _TreeViewAtivo.Tag & " TO [nome_da_nova_tabela];"
                _PosInicial = InStr(TxtQuery.Text, "[")
                _PosFinal = InStr(TxtQuery.Text, "]")
            Case "ORACLE"
                TxtQuery.Text = "ALTER TABLE " & _TreeViewAtivo.Tag & " RENAME TO [nome_da_nova_tabela]"
                _PosInicial = InStr(TxtQuery.Text, "[")
                _PosFinal = InStr(TxtQuery.Text, "]")
            Case "POSTGRES"
                TxtQuery.Text = "ALTER TABLE IF EXISTS " & _TreeViewAtivo.Tag & " RENAME TO [nome_da_nova_tabela];"
                _PosInicial = InStr(TxtQuery.Text, "[")
                _PosFinal = InStr(TxtQuery.Text, "]")
        End Select

        ' InStr is 1-based and SelectionStart is 0-based, so one is taken off. The length counts
        ' both brackets. For example, for SQLite and table t, '[' is at 25 and ']' at 45, which
        ' gives start 24 and length 21.
        TxtQuery.SelectionStart = _PosInicial - 1
        TxtQuery.SelectionLength = (_PosFinal - _PosInicial) + 1

        TxtQuery.Focus()

    End Sub

    ''' <summary>
    ''' Writes the same DROP TABLE statement for every supported type, naming the table from the
    ''' selected tree node's Tag. The statement is only shown in a new editor, so nothing is dropped
    ''' until the user runs it.
    ''' </summary>
    Private Sub BtnExcluirTabela_Click(sender As Object, e As EventArgs) Handles BtnExcluirTabela.Click
        Dim _tabFechada As String
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox
        Dim _TreeViewAtivo As TreeNode
        Dim _Query As String

        BtnQueryNovo.PerformClick()
        _tabFechada = CStr(BtnFecharAbaAtiva.Tag)
        TxtQuery = RecursiveFindControl(ControleTabSQL, "TxtQuery" + _tabFechada)

        _TreeViewAtivo = TvTabelas.SelectedNode

        Select Case TIPO_BANCO_SELECIONADO
            Case "MS SQL SERVER"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & "; "
            Case "MS ACCESS"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & ";"
            Case "SQLITE"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & ";"
            Case "MYSQL"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & ";"
            Case "ORACLE"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & ";"
            Case "POSTGRES"
                TxtQuery.Text = "DROP TABLE " & _TreeViewAtivo.Tag & ";"
        End Select

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

    End Sub

    ''' <summary>
    ''' Refreshing the table list is done by triggering the Open menu item.
    ''' </summary>
    Private Sub BtnAtualizarTabela_Click(sender As Object, e As EventArgs) Handles BtnAtualizarTabela.Click
        AbrirToolStripMenuItem.PerformClick()
    End Sub

    Private Sub EditarTabelaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditarTabelaToolStripMenuItem.Click

        Dim _TreeViewAtivo As TreeNode
        _TreeViewAtivo = TvTabelas.SelectedNode

        Select Case TIPO_BANCO_SELECIONADO
            Case "MS SQL SERVER"
                Return

            Case "MS ACCESS"
                Return
            Case "SQLITE"
                Return

            Case "MYSQL"
                Return

            Case "ORACLE"
                Return

            Case "POSTGRES"

        End Select

    End Sub


    ''' <summary>
    ''' Keeps BtnFecharAbaAtiva.Tag and its tooltip in step with the selected tab, which every other
    ''' per-tab handler here depends on. SelectedIndex is -1 when no tab is selected, and then
    ''' nothing is changed. Exceptions, such as from a tab whose editor is not found, are logged
    ''' rather than raised.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ControleTabSQL.SelectedIndexChanged
        Try
            If ControleTabSQL.SelectedIndex >= 0 Then
                Dim _tabFechada As String
                Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox

                ' The tooltip is localised text with key 10036 from the editorsql section,
                ' followed by the tab's caption.
                BtnFecharAbaAtiva.ToolTipText = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10036") & " " + ControleTabSQL.TabPages(ControleTabSQL.SelectedIndex).Text
                BtnFecharAbaAtiva.Tag = ControleTabSQL.TabPages(ControleTabSQL.SelectedIndex).Tag
                _tabFechada = CStr(BtnFecharAbaAtiva.Tag)

                TxtQuery = RecursiveFindControl(ControleTabSQL, "TxtQuery" + _tabFechada)

                ' TabIndex 0 and Focus let the user type into the query as soon as the tab is
                ' shown.
                TxtQuery.TabIndex = 0
                TxtQuery.Focus()
            End If

        Catch ex As Exception
            Logerrors(ex)
        End Try
    End Sub


    Private Sub BtnAbaSelecionada_Click(sender As Object, e As EventArgs) Handles BtnAbaSelecionada.Click

    End Sub


    ''' <summary>
    ''' The edit menu items act on the active tab's editor, found through the same tag lookup. Cut,
    ''' copy and paste go through the toolbar buttons, so both paths share one implementation.
    ''' </summary>
    Private Sub AutoIndentSelectedTextToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles autoIndentSelectedTextToolStripMenuItem.Click
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(ControleTabSQL, "TxtQuery" & BtnFecharAbaAtiva.Tag)
        TxtQuery.DoAutoIndent()
    End Sub

    Private Sub CutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles cutToolStripMenuItem.Click
        BtnQueryRecortar.PerformClick()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles copyToolStripMenuItem.Click
        BtnQueryCopiar.PerformClick()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles pasteToolStripMenuItem.Click
        BtnQueryColar.PerformClick()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles selectAllToolStripMenuItem.Click
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(ControleTabSQL, "TxtQuery" & BtnFecharAbaAtiva.Tag)
        TxtQuery.SelectAll()
    End Sub

    Private Sub UndoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles undoToolStripMenuItem.Click
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(ControleTabSQL, "TxtQuery" & BtnFecharAbaAtiva.Tag)
        TxtQuery.Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles redoToolStripMenuItem.Click
        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(ControleTabSQL, "TxtQuery" & BtnFecharAbaAtiva.Tag)
        TxtQuery.Redo()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached with AddHandler. Clearing lstStr
    ''' and DGVTotal makes the next Enter search again with the new text instead of going on through
    ''' the old matches.
    ''' </summary>
    Private Sub XTxtBuscarConsulta_TextChanged(sender As Object, e As EventArgs)
        Dim Xsender As ToolStripTextBox

        Xsender = sender
        lstStr.Clear()
        DGVTotal = 0
    End Sub

    ''' <summary>
    ''' Enter moves to the next grid row whose chosen column contains the search text, ignoring
    ''' case. Example: matches at rows 3, 7 and 12. The first Enter builds [3,7,12], sets DGVTotal
    ''' to 3 and selects row 3. The next two presses select 7 and then 12. On the fourth press the
    ''' list is empty, so it is rebuilt, DGVTotal stays 3 and the cycle starts again at row 3.
    ''' </summary>
    Private Sub XTxtBuscarConsulta_KeyDown(sender As Object, e As KeyEventArgs)

        If e.KeyCode = Keys.Enter Then
            Try
                Dim _tabFechada As String
                Dim Xnome_GridView As String
                Dim XTxtCamposConsulta As String
                Dim XTxtBuscarConsulta As String
                Dim XBindingNavigator As String
                Dim XLblRegistrosEncontrados As String
                Dim CmbCamposConsulta As ToolStripComboBox
                Dim TxtBuscarConsulta As ToolStripTextBox
                Dim lblRegistrosencontrados As ToolStripLabel
                Dim DgvResultado As DataGridView
                Dim BindingConsulta As BindingNavigator
                ' Stops the Enter key from also being passed on as a keystroke to the text box.
                e.SuppressKeyPress = True

                _tabFechada = CStr(BtnFecharAbaAtiva.Tag)

                Xnome_GridView = "DgvResultado" + _tabFechada
                XTxtCamposConsulta = "TxtCamposConsulta" + _tabFechada
                XTxtBuscarConsulta = "TxtBuscarConsulta" + _tabFechada
                XBindingNavigator = "BindingNavigator" + _tabFechada
                XLblRegistrosEncontrados = "LblRegistrosEncontrados" + _tabFechada
                ' Fresh, unattached items are the defaults, so a control missing from the
                ' navigator leaves a usable object instead of Nothing.
                CmbCamposConsulta = New ToolStripComboBox
                TxtBuscarConsulta = New ToolStripTextBox
                lblRegistrosencontrados = New ToolStripLabel
                DgvResultado = RecursiveFindControl(ControleTabSQL, Xnome_GridView)
                BindingConsulta = RecursiveFindControl(ControleTabSQL, XBindingNavigator)

                For Each Campo As Object In BindingConsulta.Items
                    If Campo.Name = XTxtBuscarConsulta Then
                        TxtBuscarConsulta = BindingConsulta.Items.Item(Campo.Name)
                    End If

                    If Campo.Name = XLblRegistrosEncontrados Then
                        lblRegistrosencontrados = BindingConsulta.Items.Item(Campo.Name)
                    End If

                    If Campo.Name = XTxtCamposConsulta Then
                        CmbCamposConsulta = BindingConsulta.Items.Item(Campo.Name)
                    End If
                Next

                ' The list is built only when empty, which happens at the start or after all
                ' matches have been visited. The combo item at index k searches grid column k-1.
                If lstStr.Count = 0 Then
                    lblRegistrosencontrados.Text = ""

                    For Each Row As DataGridViewRow In DgvResultado.Rows
                        If Row.Cells(CmbCamposConsulta.SelectedIndex - 1).Value.ToString.ToUpper.Contains(TxtBuscarConsulta.Text.Trim.ToUpper) = True Then
                            ' RowIndex is an Integer stored in a List(Of String), so it is
                            ' converted to text here and back with Val when used.
                            lstStr.Add(Row.Cells(CmbCamposConsulta.SelectedIndex - 1).RowIndex)
                        End If
                    Next
                End If

                If DGVTotal = 0 Then
                    DGVTotal = lstStr.Count
                End If

                lblRegistrosencontrados.Text = DGVTotal & " ocorrencia(s)..."

                If lstStr.Count >= 0 Then
                    Dim _linha As Integer = 0

                    DgvResultado.ClearSelection()

                    ' Stored entries are row indexes and are never empty, so the first pass takes
                    ' Cont = 0. That is why RemoveAt(0) removes the row just selected.
                    For Cont As Integer = 0 To lstStr.Count - 1

                        If lstStr(Cont) <> "" Then
                            _linha = Val(lstStr(Cont))
                            DgvResultado.Rows(_linha).Selected = True
                            ' Setting CurrentCell also scrolls the grid to the matched row.
                            DgvResultado.CurrentCell = DgvResultado.Rows(_linha).Cells(CmbCamposConsulta.SelectedIndex - 1)

                            lstStr.RemoveAt(0)
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception
                Logerrors(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Changing the search column clears the search box, the count label and the shared match
    ''' state, so the next Enter searches the new column from the top.
    ''' </summary>
    Private Sub XTxtCamposConsulta_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim _tabFechada As String
        Dim XTxtBuscarConsulta As String
        Dim XBindingNavigator As String
        Dim XLblRegistrosEncontrados As String
        Dim TxtBuscarConsulta As ToolStripTextBox
        Dim lblRegistrosencontrados As ToolStripLabel
        Dim BindingConsulta As BindingNavigator
        Dim _XGrid As String

        _tabFechada = CStr(BtnFecharAbaAtiva.Tag)

        XTxtBuscarConsulta = "TxtBuscarConsulta" + _tabFechada
        XBindingNavigator = "BindingNavigator" + _tabFechada
        XLblRegistrosEncontrados = "LblRegistrosEncontrados" + _tabFechada
        TxtBuscarConsulta = New ToolStripTextBox
        lblRegistrosencontrados = New ToolStripLabel
        BindingConsulta = RecursiveFindControl(ControleTabSQL, XBindingNavigator)

        For Each Campo As Object In BindingConsulta.Items

            If Campo.Name = XTxtBuscarConsulta Then
                TxtBuscarConsulta = BindingConsulta.Items.Item(Campo.Name)
            End If

            If Campo.Name = XLblRegistrosEncontrados Then
                lblRegistrosencontrados = BindingConsulta.Items.Item(Campo.Name)
            End If
        Next

        TxtBuscarConsulta.Text = ""
        lblRegistrosencontrados.Text = ""

        DGVTotal = 0
        lstStr.Clear()

    End Sub


    ''' <summary>
    ''' Draws each row's 1-based number in its row header, aligned right and centred vertically. The
    ''' rectangle is as wide as the row headers and as tall as the row, so the number stays inside
    ''' the header.
    ''' </summary>
    Private Sub XDgvResultado_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs)

        Dim grid As DataGridView
        Dim lineNumber As String
        Dim fonte As Font
        Dim format As StringFormat
        Dim rectangle As Rectangle

        grid = DirectCast(sender, DataGridView)

        fonte = New Font("Segoe UI", 9, FontStyle.Bold, GraphicsUnit.Point, 0)
        lineNumber = (e.RowIndex + 1).ToString

        format = New StringFormat
        With format
            .Alignment = StringAlignment.Far
            .LineAlignment = StringAlignment.Center
        End With

        rectangle = New Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height)
        e.Graphics.DrawString(lineNumber, fonte, SystemBrushes.ControlText, rectangle, format)
    End Sub

    Private Sub BtnExcluirTodasAbas_Click(sender As Object, e As EventArgs) Handles BtnExcluirTodasAbas.Click


    End Sub


End Class
