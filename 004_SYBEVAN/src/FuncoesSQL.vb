Option Compare Text

Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Data.SqlClient
Imports System.Text
Imports Npgsql

Module FuncoesSQL

    ' True until the SQL editor runs its first statement.
    Public PRIMEIRA_EXECUCAO As Boolean = True

    ''' <summary>
    ''' Maps a type code given as text, such as "3", to its name, such as "Integer ". The trailing
    ''' space is kept. Both columns of each row are searched, so passing a name with its trailing
    ''' space returns that same name. Returns "" when nothing matches.
    ''' </summary>
    Public Function TipoDoCampo(searchterm As String) As String
        Dim result As String = ""
        ' Codes 130 and 200 both map to "VarChar ".
        Dim words = New List(Of List(Of String))({
        New List(Of String) From {"0", "Empty "},
        New List(Of String) From {"2", "SmallInt "},
        New List(Of String) From {"3", "Integer "},
        New List(Of String) From {"4", "Single "},
        New List(Of String) From {"5", "Double "},
        New List(Of String) From {"6", "Currency "},
        New List(Of String) From {"7", "Date "},
        New List(Of String) From {"8", "BSTR "},
        New List(Of String) From {"9", "IDispatch "},
        New List(Of String) From {"10", "Error "},
        New List(Of String) From {"11", "Boolean "},
        New List(Of String) From {"12", "Variant "},
        New List(Of String) From {"13", "IUnknown "},
        New List(Of String) From {"14", "Decimal "},
        New List(Of String) From {"16", "TinyInt "},
        New List(Of String) From {"17", "UnsignedTinyInt "},
        New List(Of String) From {"18", "UnsignedSmallInt "},
        New List(Of String) From {"19", "UnsignedInt "},
        New List(Of String) From {"20", "BigInt "},
        New List(Of String) From {"21", "UnsignedBigInt "},
        New List(Of String) From {"64", "Filetime "},
        New List(Of String) From {"72", "Guid "},
        New List(Of String) From {"128", "Binary "},
        New List(Of String) From {"129", "Char "},
        New List(Of String) From {"130", "VarChar "},
        New List(Of String) From {"131", "Numeric "},
        New List(Of String) From {"133", "DBDate "},
        New List(Of String) From {"134", "DBTime "},
        New List(Of String) From {"135", "DBTimeStamp "},
        New List(Of String) From {"138", "PropVariant "},
        New List(Of String) From {"139", "VarNumeric "},
        New List(Of String) From {"200", "VarChar "},
        New List(Of String) From {"201", "LongVarChar "},
        New List(Of String) From {"202", "VarWChar "},
        New List(Of String) From {"203", "LongVarWChar "},
        New List(Of String) From {"204", "VarBinary "},
        New List(Of String) From {"205", "LongVarBinary "}
        })
        Dim found = New List(Of Tuple(Of Integer, Integer))
        ' IndexOf uses exact, case-sensitive string equality rather than Option Compare Text, so
        ' "03", " 3" or "integer " do not match. The first matching row wins.
        For row As Integer = 0 To words.Count - 1
            Dim column = words(row).IndexOf(searchterm)
            If column >= 0 Then
                Debug.Print(CStr(row), column)
                found.Add(New Tuple(Of Integer, Integer)(row, column))
                'devolve
                result = words(row)(1).ToString
                Exit For
            End If
        Next
        Return result
    End Function


    ''' <summary>
    ''' These are public module fields, so any code in the project can read and write them. Nothing
    ''' in this module resets them.
    ''' </summary>
    Public BancoConexao As String = ""
    Public TipoBancoSelecionado As String = ""
    Public ServidorSelecionado As String = ""
    Public AutenticacaoSelecionado As Integer = 0
    Public PrevilegioSelecionado As Integer = 0
    Public PrevilegioTextoSelecionado As String = ""
    Public UsuarioSelecionado As String = ""
    Public SenhaSelecionada As String = ""
    Public PortaSelecionada As Integer = 0
    Public CodigoConexaoSelecionado As Integer = 0
    Public AbrirCampoBancoAbertura As Boolean = False
    Public AbrirBancoAbertura As Boolean = False
    Public lDentroSistema As Boolean = False
    Public LogCompleto As Boolean = True
    Public lParaProcessamento As Boolean = False
    Public ExecutarSqlQuandoAbrirSelect As String = ""
    Public CONNECTION_STRING_SQL As String = ""
    Public CONNECTION_STRING_SQLSERVER As String = ""
    Public TIPO_BANCO_SELECIONADO As String = ""
    Public CAMPOS_TABELA As String = ""
    Public CAMPOS_CRIAR_TABELA As String = ""
    Public CAMPOS_VALORES_INSERIR As String = ""
    Public CAMPOS_VALORES_UPDATE As String = ""
    'Guardar
    Public TxtServidoresAntes As String = ""
    Public LblBancoConectadoAntes As String = ""
    Public BtnBancosAntes As String = ""
    Public LblPrevilegioAntes As String = ""
    Public LblAutenticacaoAntes As String = ""


    ''' <summary>
    ''' Pegar os nós do treenode para montar o comando de update
    ''' </summary>
    ''' <param name="tnode">Nó base no treenode</param>
    ''' <returns>String com o comando</returns>
    Public Function GetChildNodes(ByVal tnode As TreeNode) As String
        Dim Resultado As String = ""
        Dim SqlUpdate As String = ""
        ' The "StringMemo" key in section "SQL" defaults to True. A value CBool cannot convert
        ' throws here, before any node is read.
        Dim lIsBinario As Boolean = CBool(ReadIni(ArquivoINI, "SQL", "StringMemo", CStr(True)))
        For Each tn As TreeNode In tnode.Nodes
            'Retorna o nome do campo
            Dim armazenar As String = Mid(tn.Text, 1, tn.Text.IndexOf(" "))
            If lIsBinario = False Then
                ' Every entry starts with a line break, a tab and ", ", so the caller has to drop
                ' the leading comma of the first one.
                SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", " & armazenar & " "
            Else
                ' The test looks at the whole node text, name included, so "ntext" columns and any
                ' column whose name contains "text" are wrapped too. Each wrapped value is cut to
                ' 8000 bytes, NULL becomes '', and the result is aliased to its own name.
                If tn.Text.ToLower.Contains("varbinary") Or tn.Text.ToLower.Contains("image") Or tn.Text.ToLower.Contains("blob") Or tn.Text.ToLower.Contains("text") Then
                    SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", " & "ISNULL(CAST(CAST(" & armazenar & " AS VARBINARY(8000)) AS VARCHAR(8000)),'') AS " & armazenar & " "
                Else
                    SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", " & armazenar
                End If
            End If


            If tnode.Nodes.Count > 0 Then
                GetChildNodes(tn)
            End If
        Next
        Resultado = SqlUpdate
        Return Resultado
    End Function

    ''' <summary>
    ''' Pegar os nós do treenode para montar o comando de criação de tabela
    ''' </summary>
    ''' <param name="tnode">Nó base no treenode</param>
    ''' <returns>String com o comando</returns>
    Public Function GetChildNodesCriarTabela(ByVal tnode As TreeNode) As String
        Dim Resultado As String = ""
        Dim SqlUpdate As String = ""

        For Each tn As TreeNode In tnode.Nodes
            'Retorna o nome do campo
            Dim Texto As String = tn.Text.Replace("[", "").Replace("]", "")
            ' Mid is 1-based, so starting at IndexOf + 1 keeps the space: "Codigo int" gives Tipo
            ' " int" and the line ", [Codigo]  int". A text without a space makes the start 0,
            ' which Mid rejects.
            Dim Tipo As String = Mid(Texto, Texto.IndexOf(" ") + 1, Len(Texto))
            SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", [" & Mid(Texto, 1, Texto.IndexOf(" ")) & "] " & Tipo
            If tnode.Nodes.Count > 0 Then
                GetChildNodesCriarTabela(tn)
            End If
        Next
        Resultado = SqlUpdate
        Return Resultado
    End Function

    ''' <summary>
    ''' Pegar os nós do treenode para montar o comando de Inserir
    ''' </summary>
    ''' <param name="tnode">Nó base no treenode</param>
    ''' <returns>String com o comando</returns>
    Public Function GetChildNodesInserirTabela(ByVal tnode As TreeNode) As String
        Dim Resultado As String = ""
        Dim SqlUpdate As String = ""

        For Each tn As TreeNode In tnode.Nodes
            'Retorna o nome do campo
            Dim Texto As String = tn.Text.Replace("[", "").Replace("]", "")
            Dim Tipo As String = Mid(Texto, Texto.IndexOf(" ") + 1, Len(Texto))
            ' For "Codigo int" this adds ", <Codigo  int>". The name comes from the raw node text
            ' and the type from Texto, with its leading space kept as in GetChildNodesCriarTabela.
            SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", <" & Mid(tn.Text, 1, tn.Text.IndexOf(" ")) & " " & Tipo & ">"
            If tnode.Nodes.Count > 0 Then
                GetChildNodesInserirTabela(tn)
            End If
        Next
        Resultado = SqlUpdate
        Return Resultado
    End Function

    ''' <summary>
    ''' Pegar os nós do treenode para montar o comando de Update
    ''' </summary>
    ''' <param name="tnode">Nó base no treenode</param>
    ''' <returns>String com o comando</returns>
    Public Function GetChildNodesUpdateTabela(ByVal tnode As TreeNode) As String
        Dim Resultado As String = ""
        Dim SqlUpdate As String = ""

        For Each tn As TreeNode In tnode.Nodes
            'Retorna o nome do campo
            Dim Texto As String = tn.Text.Replace("[", "").Replace("]", "")
            Dim Tipo As String = Mid(Texto, Texto.IndexOf(" ") + 1, Len(Texto))
            ' For "Codigo int" this adds ", [Codigo] =  <Codigo int>", using the whole cleaned
            ' node text as the placeholder.
            SqlUpdate = SqlUpdate & vbNewLine & vbTab & ", [" & Mid(Texto, 1, Texto.IndexOf(" ")) & "] =  <" & Texto & ">"
            If tnode.Nodes.Count > 0 Then
                GetChildNodesUpdateTabela(tn)
            End If
        Next
        Resultado = SqlUpdate
        Return Resultado
    End Function

    ''' <summary>
    ''' Pesquisar texto no Treeview
    ''' </summary>
    ''' <param name="Texto">Texto a pesquisar</param>
    ''' <param name="Arvore">Objeto TreeView selecionado</param>
    ''' <param name="tNode">Nó base</param>
    Public Sub FindRecursiveNode(ByVal Texto As String, ByVal Arvore As TreeView, tNode As TreeNode)
        ' Under Option Compare Text, Nothing also equals "", so a Nothing search returns here too.
        ' Node highlights from an earlier search stay; ClearBackColorArvore removes them.
        If Texto = "" Then
            Arvore.BackColor = Color.White
            Arvore.ForeColor = Color.Black
            Exit Sub
        End If
        For Each n As TreeNode In tNode.Nodes
            Dim str As String = n.Text
            ' The match ignores case and uses the trimmed text. Text made only of spaces trims to
            ' "", which every node contains, so every node is highlighted.
            If str.ToLower().Contains(Texto.Trim().ToLower()) Then
                n.BackColor = Color.LightSteelBlue
                Arvore.ForeColor = Color.Black
                n.EnsureVisible()
            End If
            ' Recursion continues below every node, matched or not, so the whole subtree of tNode
            ' is searched. tNode itself is never tested.
            FindRecursiveNode(Texto, Arvore, n)
        Next
    End Sub

    ''' <summary>
    ''' Limpar a cor das linhas selecionadas no Treeview
    ''' </summary>
    ''' <param name="Arvore">Objeto TreeView selecionado</param>
    Public Sub ClearBackColorArvore(ByVal Arvore As TreeView)
        ' Only the descendants of top-level nodes are reset, and the top-level nodes keep their
        ' colour. This matches FindRecursiveNode, which colours only nodes below the one passed
        ' in.
        Dim tnc As TreeNodeCollection = Arvore.Nodes
        For Each tn As TreeNode In tnc
            ClearRecursiveArvore(tn)
        Next
    End Sub

    ''' <summary>
    ''' Limpar a cor do fundo do Treeview
    ''' </summary>
    ''' <param name="treeNode">Nó base</param>
    Public Sub ClearRecursiveArvore(ByVal treeNode As TreeNode)
        For Each subTreeNode As TreeNode In treeNode.Nodes

            subTreeNode.BackColor = Color.White
            ClearRecursiveArvore(subTreeNode)


        Next

    End Sub

    ''' <summary>
    ''' Exportar tabela para o excel
    ''' </summary>
    ''' <param name="DataGridView1">Objeto Datagridview selecionado</param>
    ''' <param name="BarraProgresso1">Barra de progresso para mostrar o andamento</param>
    ''' <param name="Mensagem">Mensagem a nivel de usuario</param>
    Public Function ExportarParaExcel(ByVal DataGridView1 As DataGridView, ByVal BarraProgresso1 As ToolStripProgressBar, ByVal Mensagem As ToolStripLabel) As String

        Dim objApp As Excel.Application = Nothing
        Try
            BarraProgresso1.Visible = True
            BarraProgresso1.Value = 0
            ' The bar advances once per grid row, so it ends exactly at Maximum.
            BarraProgresso1.Maximum = DataGridView1.RowCount

            ' Excel is started through COM, so it must be installed. The instance is made visible
            ' at the end and left open for the user.
            objApp = New Excel.Application()
            ' With alerts off, Excel does not raise its own prompts while the sheet is filled.
            objApp.Application.DisplayAlerts = False
            Dim objBook As Excel.Workbook = objApp.Workbooks.Add(System.Reflection.Missing.Value)
            Dim objSheet As Excel.Worksheet
            objSheet = CType(objBook.Sheets.Add(), Excel.Worksheet)
            objSheet.Name = "Resultado"

            Dim intColuna As Integer
            Dim intLinha As Integer
            For intLinha = 0 To DataGridView1.RowCount - 1
                Mensagem.Text = "Lendo linha " & intLinha.ToString
                BarraProgresso1.Value += 1
                System.Threading.Thread.Sleep(1)

                ' Excel cells are 1-based and row 1 holds the headers. So grid cell (column c, row
                ' r) goes to sheet row r + 2, column c + 1, and grid (0, 0) lands in A2.
                For intColuna = 0 To DataGridView1.ColumnCount - 1
                    Mensagem.Text = "Lendo linha " & intLinha.ToString & " x Coluna " & intColuna.ToString
                    For i As Integer = 1 To DataGridView1.Columns.Count
                        objSheet.Cells(1, i) = DataGridView1.Columns(i - 1).HeaderText
                        objSheet.Cells(intLinha + 2, intColuna + 1) = DataGridView1(intColuna, intLinha).Value
                    Next
                Next
            Next

            objApp.Visible = True
            ' An empty string means success. On failure the exception is logged and its message
            ' returned.
            ExportarParaExcel = ""
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            If objApp IsNot Nothing Then
                objApp.Quit()
                ReleaseObject(objApp)
            End If
            Return ex.Message
        Finally
            ' Runs on success and on failure, so the bar never stays visible.
            BarraProgresso1.Value = 0
            BarraProgresso1.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Limpar objetos da memoria
    ''' </summary>
    ''' <param name="obj">Objeto alocado</param>
    Private Sub ReleaseObject(ByVal obj As Object)
        ' GC.Collect in Finally runs whether or not the release call throws.
        Try
            Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Montar a lista com os bancos pertencentes a conexão selecionada
    ''' </summary>
    ''' <param name="connString">String de conexão sem o banco definido</param>
    ''' <returns>Lista de string com os bancos de dados</returns>
    Public Function GetDatabaseNames(connString As String) As List(Of String)
        Dim databaseNames As New List(Of String)

        ' A blank string returns an empty list without connecting. Connection and query errors are
        ' not caught and reach the caller.
        If String.IsNullOrWhiteSpace(connString) Then
            Return databaseNames
        End If

        Using conn As New SqlConnection(connString)
            conn.Open()

            Using command As New SqlCommand()
                command.Connection = conn
                command.CommandType = CommandType.Text
                ' Only column 0, the name, is read. There is no ORDER BY, so the list follows the
                ' server's row order.
                command.CommandText = "SELECT name, database_id, create_date  FROM sys.databases"

                Using reader As SqlDataReader = command.ExecuteReader()

                    While reader.Read()
                        databaseNames.Add(reader.GetString(0))

                    End While
                End Using

            End Using
        End Using
        Return databaseNames
    End Function

    ''' <summary>
    ''' Montar a lista com os bancos pertencentes a conexão selecionada
    ''' </summary>
    ''' <param name="connString">String de conexão sem o banco definido</param>
    ''' <returns>Lista de string com os bancos de dados</returns>
    Public Function GetDatabaseNamesMySQL(connString As String) As List(Of String)
        Dim databaseNames As New List(Of String)

        If String.IsNullOrWhiteSpace(connString) Then
            Return databaseNames
        End If

        Using conn As New MySql.Data.MySqlClient.MySqlConnection(connString)
            conn.Open()

            Using command As New MySql.Data.MySqlClient.MySqlCommand()
                command.Connection = conn
                command.CommandType = CommandType.Text
                ' The list holds every schema the login can see, system schemas such as
                ' information_schema among them.
                command.CommandText = "SELECT schema_name FROM information_schema.schemata"
                Dim reader As MySql.Data.MySqlClient.MySqlDataReader = command.ExecuteReader()

                While reader.Read()
                    databaseNames.Add(reader.GetString(0))
                End While

            End Using
        End Using
        Return databaseNames
    End Function

    ''' <summary>
    ''' Montar a lista com os bancos pertencentes a conexão selecionada
    ''' </summary>
    ''' <param name="connString">String de conexão sem o banco definido</param>
    ''' <returns>Lista de string com os bancos de dados</returns>
    Public Function GetDatabaseNamesPostgres(connString As String) As List(Of String)
        Dim optoes As New List(Of String)
        If String.IsNullOrWhiteSpace(connString) Then
            Return optoes
        End If

        Dim pgSQLConnect As New Npgsql.NpgsqlConnection
        Dim pgSQLCommand As New Npgsql.NpgsqlCommand
        Dim pgDataAdapter As Npgsql.NpgsqlDataAdapter
        Dim pgDataSet As New DataSet
        Dim pgSQLquery As String = ""

        pgSQLConnect.ConnectionString = connString

        pgSQLConnect.Open()
        pgSQLCommand.Connection = pgSQLConnect
        pgSQLCommand.CommandType = CommandType.Text
        ' Template databases are left out, and names come back sorted.
        pgSQLCommand.CommandText = "SELECT datname FROM pg_database WHERE datistemplate = false ORDER BY datname;"

        pgDataAdapter = New Npgsql.NpgsqlDataAdapter(pgSQLCommand)
        pgDataAdapter.Fill(pgDataSet)

        ' Rows are read only while the connection still reports Open. Otherwise a translated error
        ' popup is shown and the list is returned empty.
        If pgSQLConnect.FullState = ConnectionState.Open Then
            For Each itemRow As DataRow In pgDataSet.Tables.Item(0).Rows
                optoes.Add(CStr(itemRow.Item(0)))
            Next
            pgDataSet.Dispose()
        Else
            PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & "Did not open successfully.", "erro64x64")
        End If
        pgSQLConnect.Close()
        Return optoes
    End Function

    ''' <summary>
    ''' Função para montar a lista de bases de dados de ORACLE
    ''' </summary>
    ''' <param name="ConnString"></param>
    ''' <returns></returns>
    Public Function GetDatabaseNamesOracle(ConnString As String) As List(Of String)
        Dim optoes As New List(Of String)

        Return optoes

    End Function


    ''' <summary>
    ''' Copiar o que estiver selecionado em uma datagrid para o clipboard
    ''' </summary>
    ''' <param name="dgv">Objeto DataGrid selecionado</param>
    Public Sub CopyDataGridViewToClipboard(ByRef dgv As DataGridView)

        Dim resultstring As String
        Dim objectdata As DataObject

        Try
            resultstring = ""
            'add col headers  to top of string
            Dim dgvc As DataGridViewColumn
            ' GetFirstColumn and GetNextColumn walk visible columns in display order, so hidden
            ' columns are skipped and reordered columns keep their on-screen order. With no
            ' visible column dgvc is Nothing, and the resulting exception is logged and shown.
            dgvc = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
            Do
                resultstring += dgvc.HeaderText & vbTab
                dgvc = dgv.Columns.GetNextColumn(dgvc, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
            Loop While Not dgvc Is Nothing
            'remove trailing vbTab when you left the do loop 
            resultstring = resultstring.Substring(0, resultstring.Length - 1)
            resultstring += Environment.NewLine

            'add returns to build the rows
            For Each dgvr As DataGridViewRow In dgv.Rows
                dgvc = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                Do
                    ' A Nothing value becomes an empty field, so columns stay aligned.
                    If dgvr.Cells(dgvc.Index).Value IsNot Nothing Then
                        resultstring += dgvr.Cells(dgvc.Index).Value.ToString
                    End If
                    resultstring += vbTab
                    dgvc = dgv.Columns.GetNextColumn(dgvc, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not dgvc Is Nothing
                'remove trailing vbTab when you left the do loop 
                resultstring = resultstring.Substring(0, resultstring.Length - 1)
                resultstring += Environment.NewLine
            Next dgvr
            objectdata = New DataObject
            objectdata.SetText(resultstring)
            ' True keeps the text on the clipboard after the application exits.
            Clipboard.SetDataObject(objectdata, True)
            MsgBox("Copiado para memória!", MsgBoxStyle.Information, "Copia")
        Catch ex As Exception
            Logerrors(ex)
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Erro")
        End Try

    End Sub

    Public Function ContaTabPages(ByVal ControleTab As TabControl) As Integer
        ContaTabPages = 0
        For Each mytbpage As Control In ControleTab.TabPages
            ContaTabPages = ContaTabPages + 1
        Next
    End Function

    ''' <summary>
    ''' Recursividade simples
    ''' </summary>
    ''' <param name="Root">Objeto raiz</param>
    ''' <param name="Name">Nome a ser localizado</param>
    Public Function RecursiveFindControl(ByVal Root As Control, ByVal Name As String) As Object

        ' Under Option Compare Text this "=" ignores case, so "txtNome" matches "TXTNOME". The
        ' search is depth-first: the root first, then children in Controls order.
        If Root.Name = Name Then
            Return Root
        End If
        For Each ctrl As Control In Root.Controls
            If Not IsDBNull(RecursiveFindControl(ctrl, Name)) Then
                Return RecursiveFindControl(ctrl, Name)
            End If
        Next
        ' DBNull.Value, not Nothing, marks "not found", so callers must test IsDBNull.
        Return DBNull.Value

    End Function

    ''' <summary>
    ''' Converter setencas ANSII
    ''' </summary>
    ''' <param name="read">Texto a ser convertido</param>
    ''' <param name="Tipo">Tipo do dado a converter</param>
    ''' <returns>Texto/string convertida</returns>
    Public Function ConverteTexto(ByVal read As String, ByVal Tipo As Integer) As String
        ' Tipo is a code page number such as 1252. The round trip replaces characters the code
        ' page cannot hold, usually with "?". An unknown code page throws.
        Dim MyDefault As Encoding = Encoding.GetEncoding(Tipo)
        Dim MyEncoded() As Byte = MyDefault.GetBytes(read)
        Return MyDefault.GetString(MyEncoded)
    End Function

    ''' <summary>
    ''' Mudar a cor do texto se começar com determinadas palavras no arquivo de histórico de consultas
    ''' </summary>
    ''' <param name="Line">linha de string</param>
    Public Function ColorForLine(ByVal Line As String) As System.Drawing.Color
        ' Order matters because the first test that matches wins, so a line holding both "[error"
        ' and "***" is red. String.Contains is case-sensitive regardless of Option Compare Text,
        ' so "[Error" stays black.
        If Line.Contains("[error") Then
            ColorForLine = Color.Red
        ElseIf Line.Contains("[#") Then
            ColorForLine = Color.Navy
        ElseIf Line.Contains("[Total") Then
            ColorForLine = Color.Navy
        ElseIf Line.Contains("***") Then
            ColorForLine = Color.Blue
        Else
            ColorForLine = Color.Black
        End If
    End Function

    ''' <summary>
    ''' Colorir a linha/parágrafo digitado
    ''' </summary>
    ''' <param name="Texto">Texto selecionado</param>
    Public Sub ColorirTexto(ByVal Texto As RichTextBox)
        Dim lineNumber As Integer = 0
        For Each line As String In Texto.Lines
            ' Colouring works through the selection, which is left on the last line afterwards.
            Texto.Select(Texto.GetFirstCharIndexFromLine(lineNumber), line.Length)
            Texto.SelectionColor = ColorForLine(line)
            lineNumber += 1
        Next
    End Sub
End Module

Public Class TbInfo
    ''' <summary>
    ''' The HashSet ignores duplicate ids, while the List keeps order and duplicates.
    ''' </summary>
    Public bookmarksLineId As New HashSet(Of Integer)

    Public bookmarks As New List(Of Integer)

    Public popupMenu As FastColoredTextBoxNS.AutocompleteMenu
End Class
