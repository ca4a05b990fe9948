' Exports the active tab's result grid to an Excel workbook through COM interop, and fills a table
' node in the tree with one child node per column for SQL Server, OLE DB, SQLite or MySQL. Each
' tab's controls are found by a name prefix plus the suffix held in BtnFecharAbaAtiva.Tag. The
' column loaders share one pattern: clear the node, read column metadata, add children tagged with
' the bare column name, and store the names in camposTabela. Double-clicking a column node inserts
' its tag into the query editor. Option Compare Text makes the string comparisons below
' case-insensitive, for example status.Name = resultLabel.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports FastColoredTextBoxNS
Imports System.Text
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Reflection
Imports BetterFolderBrowserNS

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the grid and status strip of the active tab and asks FrmExportarSQL for the path,
    ''' password, read-only flag and text type. It writes headers to sheet row 1 and grid rows from
    ''' row 2, formats row 1, saves, releases the COM objects and opens the saved file. Any
    ''' exception is logged and shown in a popup. The Finally block always hides and resets the
    ''' progress controls.
    ''' </summary>
    Private Sub SalvarResultadoGridSQL()
        ' Every control name is prefix plus this suffix; a tag of "3" gives "DgvResultado3",
        ' "StatusGrid3", "Progresso3" and "LblGridProgresso3".
        Dim ResultID As String = BtnFecharAbaAtiva.Tag
        Dim resultLabel As String = "LblGridProgresso" & ResultID
        Dim progressBarName As String = "Progresso" & ResultID
        Dim gridResultName As String = "DgvResultado" & ResultID
        Dim resultStatus As String = "StatusGrid" & ResultID

        ' Placeholder instances mean the Finally block has objects to reset even when the strip
        ' lookup fails or an exception comes before the loop assigns the real items.
        Dim progressBar As New ToolStripProgressBar
        Dim barStatus As New ToolStripStatusLabel

        Try
            Dim sStatus As StatusStrip = FuncoesSQL.RecursiveFindControl(ControleTabSQL, resultStatus)

            Dim gridResultadoSQL As DataGridView = FuncoesSQL.RecursiveFindControl(ControleTabSQL, gridResultName)
            ' An empty grid returns before the dialog opens; Finally still runs and hides the bar
            ' and label.
            If gridResultadoSQL.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The items are late-bound as Object, and each one is matched by name against the two
            ' expected names for this tab.
            For Each status As Object In sStatus.Items
                If status.Name = resultLabel Then barStatus = sStatus.Items(status.Name)
                If status.Name = progressBarName Then progressBar = sStatus.Items(status.Name)
            Next

            Dim form As New FrmExportarSQL

            If form.ShowDialog() = DialogResult.OK Then

                Dim LeituraSQL As Boolean = form.ChkLeitura.Checked
                Dim Path As String = form.TxtArquivo.Text.Trim
                Dim TipoString As String = form.TxtTipo.Text
                Dim SenhaExcel As String = form.TxtSenha.Text.Trim

                ' Zero means no text conversion; otherwise the id is the ItemData of the
                ' ComboTagInteger selected in the dialog's type combo, read only when the combo
                ' text is not empty.
                Dim IdTipoString As Integer = 0

                If TipoString <> "" Then
                    Dim LinhaTipo As ComboTagInteger = DirectCast(form.TxtTipo.Items(form.TxtTipo.SelectedIndex), ComboTagInteger)
                    IdTipoString = LinhaTipo.ItemData
                End If

                progressBar.Visible = True
                barStatus.Visible = True
                ' The maximum equals the row count, and Value grows by one per grid row, so the
                ' bar is full after the last row.
                progressBar.Maximum = gridResultadoSQL.Rows.Count

                barStatus.Text = ""

                ' Always true at this point, because an empty grid already returned above.
                If gridResultadoSQL.Rows.Count > 0 Then
                    Dim localCaminho As String = Path

                    Dim ExcelApp1 As Microsoft.Office.Interop.Excel.Application
                    ExcelApp1 = New Microsoft.Office.Interop.Excel.Application()
                    Dim ExcelBook As Microsoft.Office.Interop.Excel.Workbook
                    Dim sybevanSheet As Microsoft.Office.Interop.Excel.Worksheet
                    Dim titulos As Integer
                    Dim Cont As Integer
                    ExcelBook = ExcelApp1.Workbooks.Add(Type.Missing)
                    ' The new workbook's default worksheet is fetched by the name "sheet1".
                    sybevanSheet = ExcelBook.Sheets("sheet1")
                    ' Excel cells are 1-based, so grid column 0 goes to sheet column 1 on header
                    ' row 1.
                    For titulos = 0 To gridResultadoSQL.ColumnCount - 1
                        sybevanSheet.Cells(1, titulos + 1) = gridResultadoSQL.Columns(titulos).HeaderText
                    Next

                    ' Grid row Cont goes to sheet row Cont + 2 because row 1 holds the headers;
                    ' grid cell (row 0, column 0) lands in cell (2, 1). The inner variable Rows is
                    ' the column index.
                    For Cont = 0 To gridResultadoSQL.RowCount - 1
                        ' Value is incremented before the label is built, so the first row shows
                        ' "Lendo 1 de N" and the last shows "Lendo N de N".
                        progressBar.Value += 1
                        barStatus.Text = "Lendo " & progressBar.Value & " de " & progressBar.Maximum
                        For Rows = 0 To gridResultadoSQL.ColumnCount - 1
                            ' Cells whose value is Nothing stay blank in the sheet. When a type id
                            ' is chosen, the text passes through FuncoesSQL.ConverteTexto with
                            ' that id before it is written.
                            If Not gridResultadoSQL.Item(Rows, Cont).Value Is Nothing Then
                                If IdTipoString = 0 Then
                                    sybevanSheet.Cells(Cont + 2, Rows + 1) = gridResultadoSQL.Item(Rows, Cont).Value.ToString
                                Else
                                    sybevanSheet.Cells(Cont + 2, Rows + 1) = FuncoesSQL.ConverteTexto(gridResultadoSQL.Item(Rows, Cont).Value.ToString, IdTipoString)
                                End If
                            End If
                        Next
                    Next

                    With sybevanSheet
                        Dim rng As Microsoft.Office.Interop.Excel.Range
                        ' A1 to XFD1 spans the whole first row up to Excel's last column, so bold,
                        ' size 10 and centering apply to every header cell whatever the column
                        ' count.
                        rng = CType(.Range("A1", "XFD1"), Microsoft.Office.Interop.Excel.Range)
                        rng.Font.Bold = True
                        rng.Font.Size = 10
                        rng.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
                        rng = Nothing
                    End With

                    ' Columns are auto-fitted after the data and header font are set, so the
                    ' widths reflect the final content. Selecting A1 last leaves the cursor there
                    ' when the file is opened.
                    sybevanSheet.Cells.Columns.AutoFit()
                    sybevanSheet.Cells.Select()
                    sybevanSheet.Cells.EntireColumn.AutoFit()
                    sybevanSheet.Cells(1, 1).Select()

                    ' SaveAs arguments are positional: filename, format, password,
                    ' write-reservation password, read-only-recommended, backup, access mode,
                    ' conflict resolution, add-to-MRU, text codepage, visual layout, local. An
                    ' empty password, an unchecked read-only box or an empty type falls back to
                    ' Type.Missing so Excel uses its default. A chosen type passes its id as the
                    ' codepage.
                    ExcelBook.SaveAs(localCaminho, Type.Missing, IIf(SenhaExcel = "", Type.Missing, SenhaExcel), Type.Missing, IIf(LeituraSQL = True, True, Type.Missing), Type.Missing, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlExclusive, Type.Missing, Type.Missing, IIf(TipoString = "", Type.Missing, IdTipoString), Type.Missing, Missing.Value)
                    ' The workbook is closed and Excel quit before the COM references are
                    ' released. They go sheet, then workbook, then application, so no child object
                    ' still references the parent at release time.
                    ExcelBook.Close(Missing.Value, Missing.Value, Missing.Value)
                    ExcelApp1.Quit()

                    ReleaseObject(sybevanSheet)
                    ReleaseObject(ExcelBook)
                    ReleaseObject(ExcelApp1)

                    ' Opens the saved file through the shell with the path exactly as typed in the
                    ' dialog.
                    Process.Start(Path)
                End If
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            progressBar.Visible = False
            barStatus.Visible = False
            progressBar.Value = progressBar.Minimum
            barStatus.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Marshal.ReleaseComObject decrements the runtime callable wrapper's reference count. Setting
    ''' obj to Nothing clears only this ByVal copy, not the caller's variable. GC.Collect runs after
    ''' every call, so one export triggers three collections.
    ''' </summary>
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            obj = Nothing
            Popup.PopupShow("Erro", "Exception Occured while releasing object " + ex.Message, "erro64x64")
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Delegates straight to the export routine, which does its own grid and dialog checks.
    ''' </summary>
    Private Sub XBtnResultadoSalvarSQLClick(sender As Object, e As EventArgs)

        SalvarResultadoGridSQL()

    End Sub

    ''' <summary>
    ''' The node's Tag becomes the text to insert; the column loaders below set that Tag to the bare
    ''' column name.
    ''' </summary>
    Private Sub TvTabelas_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TvTabelas.NodeMouseDoubleClick

        Detalhamento(e.Node.Level, e.Node.Tag)

    End Sub

    ''' <summary>
    ''' At tree level 2 it inserts the text, padded with spaces, at the caret of the active tab's
    ''' query editor; at level 1 it clicks AbrirToolStripMenuItem; other levels do nothing. With no
    ''' tabs open it returns before looking up the editor.
    ''' </summary>
    Private Sub Detalhamento(ByVal Nivel As Integer, ByVal TextoSelecionado As String)

        If Nivel = 2 Then
            If ControleTabSQL.TabCount = 0 Then Exit Sub

            Dim Index As String = BtnFecharAbaAtiva.Tag

            Dim ResultFaster As FastColoredTextBox = FuncoesSQL.RecursiveFindControl(ControleTabSQL, "TxtQuery" & Index)

            Dim TextoAnterior As Integer = ResultFaster.SelectionStart

            ' Setting SelectionLength to 0 collapses any selection, so assigning SelectedText
            ' inserts at the caret instead of replacing selected text. With the caret at 10 and
            ' tag "Id", " Id " goes in at position 10.
            ResultFaster.SelectionStart = ResultFaster.SelectionStart
            ResultFaster.SelectionLength = 0

            ResultFaster.SelectedText = " " & TextoSelecionado & " "
            ResultFaster.Focus()
        ElseIf Nivel = 1 Then
            AbrirToolStripMenuItem.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Loads SQL Server column metadata for the table named by the node text. Each result row
    ''' becomes a child node labelled "name [TYPE...]" and tagged with the bare name. It enables the
    ''' select and script menu items and stores the names in camposTabela. Errors are only logged,
    ''' and the original node text is restored in Finally.
    ''' </summary>
    Public Sub PopularCamposNode(e As TreeNode)

        Dim TabelaNode As TreeNode = Nothing
        ' The name is captured before the loading suffix is appended, so both the query and the
        ' Finally restore use the clean table name.
        Dim NomeTabela As String = e.Text
        Dim NTabela As TreeNode = Nothing
        Dim CNode As String = String.Empty

        TabelaNode = e

        TabelaNode.Nodes.Clear()

        ' The suffix is read from the language XML under editorsql/10053 and is visible only while
        ' the query runs.
        e.Text = NomeTabela & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

        Try
            Using sqlServerConnection As SqlConnection = New SqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)

            Dim commandSqlServer As SqlCommand = sqlServerConnection.CreateCommand()

            ' The query builds the label in SQL. TAMANHO adds "(n)" only for types with a
            ' character length, and PADRAO strips every parenthesis from the default. A column
            ' Nome nvarchar(100), not null, default ('x'), yields " [NVARCHAR(100) NOT NULL
            ' DEFAULT 'x' ]". Only TABLE_NAME is filtered, so same-named tables in several schemas
            ' are merged, and rows are ordered by ORDINAL_POSITION.
            commandSqlServer.CommandText = "SELECT COLUMN_NAME,' [' + UPPER(DATA_TYPE) + TAMANHO + NULO + PADRAO +' ]'
                FROM (
                SELECT COLUMN_NAME,DATA_TYPE
                ,CASE WHEN CHARACTER_MAXIMUM_LENGTH IS NULL THEN '' ELSE '(' + CAST(CHARACTER_MAXIMUM_LENGTH as varchar(10)) + ')' END 'TAMANHO'
                ,CASE WHEN IS_NULLABLE = 'NO' THEN ' NOT NULL ' ELSE ' NULL ' END 'NULO'
                ,CASE WHEN COLUMN_DEFAULT IS NULL THEN '' ELSE ' DEFAULT ' + REPLACE(REPLACE(COLUMN_DEFAULT,'(',''),')','') END 'PADRAO'
                ,ORDINAL_POSITION FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@TabelaNome
                ) TABELAS
                ORDER BY ORDINAL_POSITION"
            ' The table name is sent as a parameter value rather than concatenated into the SQL
            ' text.
            commandSqlServer.Parameters.AddWithValue("@TabelaNome", NomeTabela)

            sqlServerConnection.Open()

            Using reader As SqlDataReader = commandSqlServer.ExecuteReader()

            Dim camposSelect As String = ""
            While reader.Read()
                Dim Campo As String = reader.GetString(0)
                Dim Tipo As String = reader.GetString(1)

                CNode = Campo & " " & Tipo

                ' Names accumulate as "A ,B ,". Mid drops the last character, leaving "A ,B ", and
                ' Split(",") gives {"A ", "B "}, so each entry in camposTabela keeps a trailing
                ' space.
                camposSelect = camposSelect & Campo & " ,"

                NTabela = TabelaNode.Nodes.Add("Column", CNode, 8, 8)
                NTabela.Tag = Campo
                ' The menu items are enabled only when at least one column row is read; nothing
                ' here disables them when the table has no columns.
                SelectTop1000ToolStripMenuItem.Enabled = True
                CriarScriptsToolStripMenuItem.Enabled = True
            End While

            If camposSelect <> "" Then
                camposSelect = Mid(camposSelect, 1, Len(camposSelect) - 1)
                camposTabela = camposSelect.Split(",")
            End If

            TabelaNode.Expand()

            reader.Close()
            End Using
            commandSqlServer = Nothing
            sqlServerConnection.Close()
            End Using

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        Finally

            e.Text = NomeTabela

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the SQL Server loader, but reads the OLE DB Columns schema rowset. It sorts by
    ''' ORDINAL_POSITION through the default view and ToTable, then builds each label in code from
    ''' the type, length, nullability and default.
    ''' </summary>
    Public Sub PopularCamposNodeAccess(e As TreeNode)

        Dim TabelaNode As TreeNode = Nothing
        Dim NomeTabela As String = e.Text
        Dim NTabela As TreeNode = Nothing
        Dim CNode As String = String.Empty

        TabelaNode = e

        TabelaNode.Nodes.Clear()

        e.Text = NomeTabela & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

        Try
            Using dbconn As OleDbConnection = New OleDbConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            Dim camposSelect As String = ""

            dbconn.Open()

            ' The restriction array follows the Columns rowset order of catalog, schema, table
            ' name and column name; only the table name is restricted.
            Dim table As DataTable = dbconn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, NomeTabela, Nothing})

            table.SetColumnsOrder(New String() {"ORDINAL_POSITION"})
            table.DefaultView.Sort = "ORDINAL_POSITION ASC"
            ' ToTable materialises the sorted view, so the loop below walks rows in ordinal order.
            table = table.DefaultView.ToTable


            Dim CampoNome As String = ""
            Dim ColumnGuid As String = ""
            Dim ColumnPropValue As String = ""
            Dim ColumHasDefault As String = ""
            Dim ColumDefault As String = ""
            Dim ColumFlags As String = ""
            Dim ColumNullable As String = ""
            Dim Tipo As String = ""
            Dim TYPE_GUID As String = ""
            Dim CHARACTER_MAXIMUM_LENGTH As String = ""
            Dim CHARACTER_OCTET_LENGTH As String = ""
            Dim NUMERIC_PRECISION As String = ""
            Dim NUMERIC_SCALE As String = ""
            Dim DATETIME_PRECISION As String = ""
            Dim CHARACTER_SET_CATALOG As String = ""
            Dim CHARACTER_SET_SCHEMA As String = ""
            Dim CHARACTER_SET_NAME As String = ""
            Dim COLLATION_CATALOG As String = ""
            Dim COLLATION_SCHEMA As String = ""
            Dim COLLATION_NAME As String = ""
            Dim DOMAIN_CATALOG As String = ""
            Dim DOMAIN_SCHEMA As String = ""
            Dim DOMAIN_NAME As String = ""
            Dim DESCRIPTION As String = ""


            For Rows = 0 To table.Rows.Count - 1

                CampoNome = table.Rows(Rows).Item("COLUMN_NAME").ToString()
                Dim TABLE_CATALOG As String = table.Rows(Rows).Item("TABLE_CATALOG").ToString()
                Dim TABLE_SCHEMA As String = table.Rows(Rows).Item("TABLE_SCHEMA").ToString()
                Dim TABLE_NAME As String = table.Rows(Rows).Item("TABLE_NAME").ToString()
                Dim COLUMN_NAME As String = table.Rows(Rows).Item("COLUMN_NAME").ToString()
                ColumnGuid = table.Rows(Rows).Item("COLUMN_GUID").ToString()
                ColumnPropValue = table.Rows(Rows).Item("COLUMN_PROPID").ToString()
                Dim ORDINAL_POSITION As String = table.Rows(Rows).Item("ORDINAL_POSITION").ToString()
                ColumHasDefault = table.Rows(Rows).Item("COLUMN_HASDEFAULT").ToString()
                ColumDefault = table.Rows(Rows).Item("COLUMN_DEFAULT").ToString()
                ColumFlags = table.Rows(Rows).Item("COLUMN_FLAGS").ToString()
                ColumNullable = table.Rows(Rows).Item("IS_NULLABLE").ToString()
                ' The raw DATA_TYPE value is mapped to display text by FuncoesSQL.TipoDoCampo.
                Tipo = FuncoesSQL.TipoDoCampo(table.Rows(Rows).Item("DATA_TYPE").ToString())
                TYPE_GUID = table.Rows(Rows).Item("TYPE_GUID").ToString()
                CHARACTER_MAXIMUM_LENGTH = table.Rows(Rows).Item("CHARACTER_MAXIMUM_LENGTH").ToString()
                CHARACTER_OCTET_LENGTH = table.Rows(Rows).Item("CHARACTER_OCTET_LENGTH").ToString()
                NUMERIC_PRECISION = table.Rows(Rows).Item("NUMERIC_PRECISION").ToString()
                NUMERIC_SCALE = table.Rows(Rows).Item("NUMERIC_SCALE").ToString()
                DATETIME_PRECISION = table.Rows(Rows).Item("DATETIME_PRECISION").ToString()
                CHARACTER_SET_CATALOG = table.Rows(Rows).Item("CHARACTER_SET_CATALOG").ToString()
                CHARACTER_SET_SCHEMA = table.Rows(Rows).Item("CHARACTER_SET_SCHEMA").ToString()
                CHARACTER_SET_NAME = table.Rows(Rows).Item("CHARACTER_SET_NAME").ToString()
                COLLATION_CATALOG = table.Rows(Rows).Item("COLLATION_CATALOG").ToString()
                COLLATION_SCHEMA = table.Rows(Rows).Item("COLLATION_SCHEMA").ToString()
                COLLATION_NAME = table.Rows(Rows).Item("COLLATION_NAME").ToString()
                DOMAIN_CATALOG = table.Rows(Rows).Item("DOMAIN_CATALOG").ToString()
                DOMAIN_SCHEMA = table.Rows(Rows).Item("DOMAIN_SCHEMA").ToString()
                DOMAIN_NAME = table.Rows(Rows).Item("DOMAIN_NAME").ToString()
                DESCRIPTION = table.Rows(Rows).Item("DESCRIPTION").ToString()


                Dim ColCampo As String = CampoNome
                ' DBNull.ToString yields "", so a missing length gives no suffix; a length of "50"
                ' gives "(50)". An empty default gives a single space.
                Dim ColTipo As String = IIf(CHARACTER_MAXIMUM_LENGTH = "", "", "(" & CHARACTER_MAXIMUM_LENGTH & ")")
                Dim ColNulo As String = IIf(ColumNullable = "", " NULL ", " NOT NULL ")
                Dim ColPadrao As String = IIf(ColumDefault = "", " ", " DEFAULT " & ColumDefault)

                camposSelect = camposSelect & ColCampo & " ,"

                ' With type text T, length 50 and no default the label becomes "Nome [T(50) NOT
                ' NULL  ]", depending on the nullability text.
                CampoNome = ColCampo & " [" & Tipo & ColTipo & ColNulo & ColPadrao & "]"

                NTabela = TabelaNode.Nodes.Add("Column", CampoNome, 8, 8)
                NTabela.Tag = ColCampo
                SelectTop1000ToolStripMenuItem.Enabled = True
                CriarScriptsToolStripMenuItem.Enabled = True
            Next


            If camposSelect <> "" Then
                camposSelect = Mid(camposSelect, 1, Len(camposSelect) - 1)
                camposTabela = camposSelect.Split(",")
            End If

            dbconn.Close()
            TabelaNode.Expand()
            End Using

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        Finally
            e.Text = NomeTabela
        End Try
    End Sub


    Public Sub PopularCamposNodeSqlite(e As TreeNode)

        Dim TabelaNode As TreeNode = Nothing
        Dim NomeTabela As String = e.Text
        Dim NTabela As TreeNode = Nothing
        Dim CNode As String = String.Empty

        TabelaNode = e

        TabelaNode.Nodes.Clear()

        e.Text = NomeTabela & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

        Dim sCmd As String = ""

        Try
            Dim m_dbConnection As New SQLiteConnection

            m_dbConnection.ConnectionString = FuncoesSQL.CONNECTION_STRING_SQL

            Dim camposSelect As String = ""

            ' The table name sits inside a quoted literal with single quotes doubled, so a name
            ' like O'Brien becomes 'O''Brien'.
            sCmd = "PRAGMA table_info('" & NomeTabela.Replace("'", "''") & "');"

            m_dbConnection.Open()

            Using command As New SQLiteCommand(m_dbConnection)
                command.CommandText = sCmd
                command.Prepare()

                Dim pk As Integer = 0
                Dim RowCount As Integer = 0
                Dim reader As SQLiteDataReader = command.ExecuteReader()

                Using reader

                    RowCount = reader.FieldCount
                    pk = 0

                    Do While reader.Read()
                        Dim CID As String = ""
                        Dim Campo As String = ""
                        Dim Tipo As String = ""
                        Dim NNULL As String = ""
                        Dim DefaultValue As String = ""
                        Dim ChavePrimaria As String = ""
                        Dim DefaultFk As String = ""

                        If Not IsDBNull(reader.Item(0)) Then
                            CID = reader.Item(0).ToString
                        End If

                        If Not IsDBNull(reader.Item(1)) Then
                            Campo = reader.Item(1).ToString
                        End If

                        If Not IsDBNull(reader.Item(2)) Then
                            Tipo = reader.Item(2).ToString
                        End If

                        If Not IsDBNull(reader.Item(3)) Then
                            ' notnull is 0 or 1 in table_info; 0 maps to " NULL " and any other
                            ' value to " NOT NULL ".
                            NNULL = IIf(reader.Item(3) = 0, " NULL ", " NOT NULL ")
                        End If

                        If Not IsDBNull(reader.Item(4)) Then
                            DefaultValue = IIf(reader.Item(4).ToString = "", " ", " DEFAULT " & reader.Item(4).ToString)
                        End If

                        If Not IsDBNull(reader.Item(5)) Then
                            ' pk holds the column's 1-based position within the primary key, so
                            ' only the column at position 1 is labelled "PK".
                            ChavePrimaria = IIf(reader.Item(5) = 1, "PK", "")
                        End If

                        ' A non-empty result from DetalhesSqlite replaces the whole label, and
                        ' only the nullability text is appended to it.
                        DefaultFk = DetalhesSqlite(NomeTabela, Campo)

                        If DefaultFk = "" Then
                            CNode = Campo & " " & Tipo & NNULL & DefaultValue & " " & ChavePrimaria & ""
                        Else
                            CNode = DefaultFk & NNULL
                        End If

                        camposSelect = camposSelect & Campo & " ,"

                        NTabela = TabelaNode.Nodes.Add("Column", CNode, 8, 8)

                        NTabela.Tag = Campo

                    Loop

                    If camposSelect <> "" Then
                        camposSelect = Mid(camposSelect, 1, Len(camposSelect) - 1)
                        camposTabela = camposSelect.Split(",")
                    End If

                    pk = pk + 1

                    TabelaNode.Expand()

                End Using
            End Using

            m_dbConnection.Close()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        Finally
            e.Text = NomeTabela
        End Try
    End Sub

    ''' <summary>
    ''' Loads MySQL column metadata filtered by the connection's schema, FuncoesSQL.BancoConexao,
    ''' and the table name. Unlike the other loaders it shows no loading suffix and has no Finally
    ''' block. Errors are logged and also shown in a popup.
    ''' </summary>
    Public Sub PopularCamposNodeMySQL(e As TreeNode)

        Dim TabelaNode As TreeNode = Nothing
        Dim NomeTabela As String = e.Text
        Dim NTabela As TreeNode = Nothing
        Dim CNode As String = String.Empty

        Dim commandMySQL As MySqlCommand
        Dim reader As MySqlDataReader
        Dim MySqlConnection As MySqlConnection
        Dim comandoSql As String = ""
        TabelaNode = e

        TabelaNode.Nodes.Clear()

        Try
            ' The CASE expressions always return a string, never NULL. A default of 0 renders as '
            ' DEFAULT "0"', because the doubled quotes in the VB literal put a single double-quote
            ' character into the SQL.
            comandoSql = "SELECT COLUMN_NAME 'CAMPO'
                                        , COLUMN_TYPE 'DETALHE'
                                        , CASE WHEN COLUMN_DEFAULT='' OR COLUMN_DEFAULT IS NULL  THEN '' ELSE CONCAT(' DEFAULT ','""', COLUMN_DEFAULT, '""') END 'PADRAO'
                                        , CASE WHEN IS_NULLABLE='NO' THEN ' NOT NULL ' ELSE ' NULL ' END 'NULO'
                                        , CASE WHEN COLUMN_KEY='PRI' THEN ' PK ' ELSE '' END 'PRIMARIA'
                                        , EXTRA
                                        FROM  
                                        (
	                                        SELECT TABLE_NAME
		                                        , COLUMN_NAME
                                                , COLUMN_DEFAULT
                                                , IS_NULLABLE
                                                , COLUMN_TYPE
                                                , COLUMN_KEY
                                                , EXTRA 
                                                FROM INFORMATION_SCHEMA.COLUMNS 
                                                WHERE  TABLE_SCHEMA=@BancoConexao
                                                ORDER BY ORDINAL_POSITION
                                        )  TABELA
                                        WHERE TABLE_NAME = @TabelaNome  "

            MySqlConnection = New MySqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)

            commandMySQL = MySqlConnection.CreateCommand()

            commandMySQL.CommandText = comandoSql
            commandMySQL.Parameters.AddWithValue("@BancoConexao", FuncoesSQL.BancoConexao)
            commandMySQL.Parameters.AddWithValue("@TabelaNome", NomeTabela)

            MySqlConnection.Open()

            Dim camposSelect As String = ""

            reader = commandMySQL.ExecuteReader()

            Do While reader.Read()
                Dim Campo As String = ""
                Dim Tipo As String = ""
                Dim PADRAO As String = ""
                Dim NULO As String = ""
                Dim PRIMARIA As String = ""
                Dim EXTRA As String = ""
                ' Reads each derived column by its alias from the query above.
                If Not IsDBNull(reader.GetString("CAMPO")) Then Campo = reader.GetString("CAMPO")
                If Not IsDBNull(reader.GetString("DETALHE")) Then Tipo = reader.GetString("DETALHE")
                If Not IsDBNull(reader.GetString("PADRAO")) Then PADRAO = reader.GetString("PADRAO")
                If Not IsDBNull(reader.GetString("NULO")) Then NULO = reader.GetString("NULO")
                If Not IsDBNull(reader.GetString("PRIMARIA")) Then PRIMARIA = reader.GetString("PRIMARIA")
                If Not IsDBNull(reader.GetString("EXTRA")) Then EXTRA = reader.GetString("EXTRA")
                camposSelect = camposSelect & Campo & " ,"
                ' A primary-key auto-increment column id of type int(11) gives "id [ int(11) NOT
                ' NULL  PK auto_increment ]".
                CNode = Campo & " [ " & Tipo & PADRAO & NULO & PRIMARIA & EXTRA & " ]"

                NTabela = TabelaNode.Nodes.Add("Column", CNode, 8, 8)
                NTabela.Tag = Campo
                SelectTop1000ToolStripMenuItem.Enabled = True
                CriarScriptsToolStripMenuItem.Enabled = True
            Loop

            ' Same trailing-comma trim as the other loaders, so camposTabela entries keep a
            ' trailing space.
            If camposSelect <> "" Then
                camposSelect = Mid(camposSelect, 1, Len(camposSelect) - 1)
                camposTabela = camposSelect.Split(",")
            End If

            TabelaNode.Expand()

            reader.Close()
            commandMySQL = Nothing
            MySqlConnection.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        End Try
    End Sub


End Class
