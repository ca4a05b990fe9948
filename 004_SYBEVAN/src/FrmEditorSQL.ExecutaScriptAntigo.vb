' Runs one SQL statement at a time against Access through OleDb, SQL Server, MySQL or PostgreSQL,
' and loads SQLite table and view names into the schema tree. Each provider method follows the
' same path. If lParaProcessamento is set, it only repaints the text output. Otherwise it opens a
' connection from CONNECTION_STRING_SQL and sends DDL and DML through ExecuteNonQuery, while any
' other statement fills a DataSet bound to the grid through bsResultadosSQL. The methods share
' form state: lExecLinha numbers the statement in status and error summaries, and lSQLExecutado
' reports the outcome to the caller. When the buffer mentions creating, dropping or altering a
' table, a click on BtnAbrirConexaoBanco reloads the tree.
Option Compare Text

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports Npgsql

Partial Public Class FrmEditorSQL
    Inherits Form

    ''' <summary>
    ''' Executes strSQLFromFor on an Access database through OleDb. lRespostaPadrao chooses whether
    ''' the grid or the rich text box is shown first, and strTabela names the DataTable that a query
    ''' fills. Both lRespostaPadrao and strBuffer are passed ByVal, so any change made to them here
    ''' stays inside this call.
    ''' </summary>
    Private Sub ExecutaScriptSQLAccess(ByVal rTxt As RichTextBox, ByVal lRespostaPadrao As Boolean, ByVal strBuffer As String, ByVal strSQLFromFor As String, ByVal strTabela As String, ByVal lLimparTela As Boolean)
        Dim strMensagem As String

        Try

            ' When processing is flagged, nothing is sent to the database: the buffer is copied
            ' into the text box and colorized, and the method returns.
            If lParaProcessamento Then
                rTxt.Visible = Not lRespostaPadrao
                rTxt.Text = strBuffer
                ColorirTexto(rTxt)
                rTxt.Refresh()
                If Not lRespostaPadrao Then
                    ' Placing the caret at the end and scrolling to it keeps the newest output in
                    ' view, but only when the text box is the visible result.
                    rTxt.SelectionStart = Len(rTxt.Text)
                    rTxt.ScrollToCaret()
                    rTxt.Select()
                End If
                ' The Finally block still runs after this exit, so a buffer that contains a table
                ' DDL keyword still triggers the tree reload.
                Exit Sub
            End If

            'Lista de variáveis para execução
            Dim accesscnn As OleDbConnection
            Dim accessdataAdapter As OleDbDataAdapter
            Dim tempds As DataSet

            ' The adapter's SelectCommand wraps strSQLFromFor on this connection. The connection
            ' is opened next because ExecuteNonQuery needs an open connection, whereas Fill could
            ' open one by itself.
            accesscnn = New OleDbConnection(CONNECTION_STRING_SQL)
            accessdataAdapter = New OleDbDataAdapter(strSQLFromFor, accesscnn)

            'Abrindo conexão para rodar o comando
            accesscnn.Open()

            'Instanciamos o tempds, para não rodar o comando duas vezes, evitando problemas de execução (Exemplo, deletar e inserir)
            tempds = New DataSet

            Dim cb As OleDbCommandBuilder
            ' cb.DataAdapter returns this same adapter, so below, cb.DataAdapter.SelectCommand is
            ' the command that carries strSQLFromFor.
            cb = New OleDbCommandBuilder(accessdataAdapter)

            ''Padrão Select
            ''Alterações de visibilidade
            SplitContainer1.Panel2.Visible = Not lRespostaPadrao
            ' Exactly one of the two result views is shown: the grid and navigator when
            ' lRespostaPadrao is True, and the rich text box otherwise.
            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            rTxt.Visible = Not lRespostaPadrao

            ' Unbinding the navigator and the grid first means that a statement which produces no
            ' result set leaves no rows from the previous query on screen.
            BndNavResultados.BindingSource = Nothing
            DtgResultadosSQL.DataSource = Nothing
            DtgResultadosSQL.Refresh()

            ' intResultado keeps its default of 0 when no keyword matches. For DML it receives the
            ' affected-row count that ExecuteNonQuery returns.
            Dim intResultado As Integer
            ' Each statement is sent once: DDL and DML here, a query by Fill in the branch below.
            If {"CREATE TABLE", "DROP TABLE", "ALTER TABLE", "DELETE FROM", "INSERT ", "UPDATE "}.Any(Function(c) strBuffer.ToUpper.Contains(c)) Then intResultado = cb.DataAdapter.SelectCommand.ExecuteNonQuery

            ' The number is shown 1-based, so with lExecLinha = 0 the status reads "#1". It is set
            ' after any ExecuteNonQuery returns, so for DDL and DML it appears only once the statement
            ' has finished.
            TsslMsgsXmlSQL.Text = "Aguarde, processando #" & (lExecLinha + 1).ToString & "..."

            ' The branch is chosen from strBuffer, not from strSQLFromFor, and the first matching
            ' keyword wins. For example, a buffer that contains both "CREATE TABLE" and "INSERT "
            ' is reported as a table creation. String.Contains compares ordinally, so the ToUpper
            ' call is what makes the match ignore case. "INSERT " and "UPDATE " match only when a
            ' space follows them.
            If strBuffer.ToUpper.Contains("CREATE TABLE") Then
                strMensagem = "Tabela criada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DROP TABLE") Then
                strMensagem = "Tabela excluída com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("ALTER TABLE") Then
                strMensagem = "Tabela alterada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DELETE FROM") Then
                strMensagem = "Registros excluído(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("INSERT ") Then
                strMensagem = "Registro(s) inserido(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("UPDATE ") Then
                strMensagem = "Registro(s) atualizado(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            Else

                ' Any statement without a DDL or DML keyword is treated as a query: the grid view
                ' is forced for this call, and Fill builds a DataTable named strTabela, which is
                ' then read back by that name.
                lRespostaPadrao = True

                'Caso o tempds seja de outra instância, use: accessdataAdapter.Fill(tempds)
                accessdataAdapter.Fill(tempds, strTabela)

                'Criação do BindingSource para o Grid
                bsResultadosSQL.DataSource = tempds.Tables(strTabela)
                BndNavResultados.BindingSource = bsResultadosSQL 'Para paginação

                DtgResultadosSQL.DataSource = bsResultadosSQL 'Dados para o Grid
                DtgResultadosSQL.Refresh()
                DtgResultadosSQL.Visible = lRespostaPadrao
                BndNavResultados.Visible = lRespostaPadrao
                TsslMsgsXmlSQL.Image = My.Resources.confirmar24x24
                TsslMsgsXmlSQL.Text = "Consulta executada com sucesso!"
                rTxt.Visible = Not lRespostaPadrao
                ' The record count shown in the status bar is the grid's row count, and the label
                ' is cleared when the grid has no rows.
                If DtgResultadosSQL.Rows.Count = 0 Then
                    TsslResults.Text = ""
                Else
                    TsslResults.Text = "Registros: " & DtgResultadosSQL.Rows.Count.ToString
                End If
                strMensagem = "Consulta executada com sucesso!"

            End If

            ' Setting the flag and closing the connection happen only on the success path.
            lSQLExecutado = True
            accesscnn.Close()

        Catch ex As Exception
            ' On failure the exception is logged and its message shown with an error icon. The
            ' summary entry carries lExecLinha so that it can be tied to the failing statement.
            ErrorLogs.Logerrors(ex)

            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            TsslMsgsXmlSQL.Image = My.Resources.error16x16
            TsslMsgsXmlSQL.Text = ex.Message
            strBuffer += AtualizarResumoError(ex.Message, strSQLFromFor.Replace(vbNewLine, ""), lExecLinha)
            lSQLExecutado = False
        Finally
            'Se for CREATE, DROP ou ALTER Table, vamos "limpar" todas as Tabelas no TreeView e carregar novamente
            If strBuffer.ToUpper.Contains("CREATE TABLE") Or strBuffer.ToUpper.Contains("DROP TABLE") Or strBuffer.ToUpper.Contains("ALTER TABLE") Then
                ' This runs after success, failure and the early exit alike. The check reads
                ' strBuffer, including any summary text already appended to it during the call.
                BtnAbrirConexaoBanco.PerformClick()
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Follows the same steps as the Access method with SqlClient types. Here the status prefix
    ''' comes from the translation lookup, the connection is closed before the flag is set, and the
    ''' catch also resets the rich text box visibility.
    ''' </summary>
    Private Sub ExecutaScriptSQLSQLServer(ByVal rTxt As RichTextBox, ByVal lRespostaPadrao As Boolean, ByVal strBuffer As String, ByVal strSQLFromFor As String, ByVal strTabela As String, ByVal lLimparTela As Boolean)
        Dim strMensagem As String

        Try

            If lParaProcessamento Then
                rTxt.Visible = Not lRespostaPadrao
                rTxt.Text = strBuffer
                ColorirTexto(rTxt)
                rTxt.Refresh()
                If Not lRespostaPadrao Then
                    rTxt.SelectionStart = Len(rTxt.Text)
                    rTxt.ScrollToCaret()
                    rTxt.Select()
                End If
                Exit Sub
            End If

            'Lista de variáveis para execução
            Dim sqlconn As SqlConnection
            Dim sqlcomm As SqlDataAdapter
            Dim tempds As DataSet

            ' The adapter's SelectCommand carries strSQLFromFor on sqlconn, so both
            ' ExecuteNonQuery and Fill use the connection opened next.
            sqlconn = New SqlConnection(CONNECTION_STRING_SQL)
            sqlcomm = New SqlDataAdapter(strSQLFromFor, sqlconn)

            'Abrindo conexão para rodar o comando
            sqlconn.Open()

            'Instanciamos o tempds, para não rodar o comando duas vezes, evitando problemas de execução (Exemplo, deletar e inserir)
            tempds = New DataSet

            Dim cb As SqlCommandBuilder
            ' The builder is used only to reach the adapter through cb.DataAdapter; no update
            ' commands are requested from it here.
            cb = New SqlCommandBuilder(sqlcomm)

            ''Padrão Select
            ''Alterações de visibilidade
            SplitContainer1.Panel2.Visible = Not lRespostaPadrao
            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            rTxt.Visible = Not lRespostaPadrao

            BndNavResultados.BindingSource = Nothing
            DtgResultadosSQL.DataSource = Nothing
            DtgResultadosSQL.Refresh()

            Dim intResultado As Integer
            ' As with Access, a query runs only in Fill and any other statement only here.
            If {"CREATE TABLE", "DROP TABLE", "ALTER TABLE", "DELETE FROM", "INSERT ", "UPDATE "}.Any(Function(c) strBuffer.ToUpper.Contains(c)) Then intResultado = cb.DataAdapter.SelectCommand.ExecuteNonQuery

            ' The "#n" suffix is lExecLinha + 1, so the first statement, with lExecLinha = 0, is
            ' shown as "#1".
            TsslMsgsXmlSQL.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10051") & " #" & (lExecLinha + 1).ToString & "..."

            If strBuffer.ToUpper.Contains("CREATE TABLE") Then
                strMensagem = "Tabela criada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DROP TABLE") Then
                strMensagem = "Tabela excluída com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("ALTER TABLE") Then
                strMensagem = "Tabela alterada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DELETE FROM") Then
                strMensagem = "Registros excluído(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("INSERT ") Then
                strMensagem = "Registro(s) inserido(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("UPDATE ") Then
                strMensagem = "Registro(s) atualizado(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            Else

                ' As in the Access method, a statement that is not DDL or DML reaches the database
                ' only through this Fill.
                lRespostaPadrao = True

                'Caso o tempds seja de outra instância, use: accessdataAdapter.Fill(tempds)
                sqlcomm.Fill(tempds, strTabela)

                'Criação do BindingSource para o Grid
                bsResultadosSQL.DataSource = tempds.Tables(strTabela)
                BndNavResultados.BindingSource = bsResultadosSQL 'Para paginação

                DtgResultadosSQL.DataSource = bsResultadosSQL 'Dados para o Grid
                DtgResultadosSQL.Refresh()
                DtgResultadosSQL.Visible = lRespostaPadrao
                BndNavResultados.Visible = lRespostaPadrao
                TsslMsgsXmlSQL.Image = My.Resources.confirmar24x24
                TsslMsgsXmlSQL.Text = "Consulta executada com sucesso!"
                rTxt.Visible = Not lRespostaPadrao
                ' If the grid has no rows the count label is emptied; otherwise it reads
                ' "Registros: " followed by the row count.
                If DtgResultadosSQL.Rows.Count = 0 Then
                    TsslResults.Text = ""
                Else
                    TsslResults.Text = "Registros: " & DtgResultadosSQL.Rows.Count.ToString
                End If
                strMensagem = "Consulta executada com sucesso!"

            End If

            ' The connection is closed only when no exception occurred. On an error, control jumps
            ' to the catch block before reaching this line.
            sqlconn.Close()
            lSQLExecutado = True

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)

            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            rTxt.Visible = Not lRespostaPadrao
            TsslMsgsXmlSQL.Image = My.Resources.error16x16
            TsslMsgsXmlSQL.Text = ex.Message
            strBuffer += AtualizarResumoError(ex.Message, strSQLFromFor.Replace(vbNewLine, ""), lExecLinha)
            lSQLExecutado = True
        Finally
            'Se for CREATE, DROP ou ALTER Table, vamos "limpar" todas as Tabelas no TreeView e carregar novamente
            If strBuffer.ToUpper.Contains("CREATE TABLE") Or strBuffer.ToUpper.Contains("DROP TABLE") Or strBuffer.ToUpper.Contains("ALTER TABLE") Then
                ' The tree reload runs whether or not the statement succeeded.
                BtnAbrirConexaoBanco.PerformClick()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Runs the statement against MySQL. It builds an explicit MySqlCommand for the adapter instead
    ''' of using a command builder, and it sets the status text before the statement is sent.
    ''' </summary>
    Private Sub ExecutaScriptSQLMySQL(ByVal rTxt As RichTextBox, ByVal lRespostaPadrao As Boolean, ByVal strBuffer As String, ByVal strSQLFromFor As String, ByVal strTabela As String, ByVal lLimparTela As Boolean)
        Dim strMensagem As String

        'Lista de variáveis para execução
        Dim connMySQL As MySqlConnection
        Dim commMySQL As MySqlCommand
        Dim intResultado As Integer
        Dim tempds As DataSet
        Dim da As MySqlDataAdapter

        ' The command and adapter are created before the Try so that the Finally block can always
        ' dispose the adapter, even after the early exit.
        commMySQL = New MySqlCommand
        da = New MySqlDataAdapter

        Try

            If lParaProcessamento Then
                rTxt.Visible = Not lRespostaPadrao
                rTxt.Text = strBuffer
                ColorirTexto(rTxt)
                rTxt.Refresh()
                If Not lRespostaPadrao Then
                    rTxt.SelectionStart = Len(rTxt.Text)
                    rTxt.ScrollToCaret()
                    rTxt.Select()
                End If
                Exit Sub
            End If

            ' The connection is created only on the execution path, after the processing check has
            ' passed.
            connMySQL = New MySqlConnection(CONNECTION_STRING_SQL)

            'Abrindo conexão para rodar o comando
            connMySQL.Open()

            'Instanciamos o tempds, para não rodar o comando duas vezes, evitando problemas de execução (Exemplo, deletar e inserir)
            tempds = New DataSet

            'Comando Principal de Execução
            With commMySQL
                .Connection = connMySQL
                .CommandText = strSQLFromFor
            End With

            ' The adapter reuses the same command, so ExecuteNonQuery and Fill below both run
            ' strSQLFromFor on connMySQL.
            da.SelectCommand = commMySQL

            ''Padrão Select
            ''Alterações de visibilidade
            SplitContainer1.Panel2.Visible = Not lRespostaPadrao
            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            rTxt.Visible = Not lRespostaPadrao

            BndNavResultados.BindingSource = Nothing
            DtgResultadosSQL.DataSource = Nothing
            DtgResultadosSQL.Refresh()

            ' In this method the status is set before the statement executes, so the "#n" text is
            ' visible while a long DDL or DML statement is running.
            TsslMsgsXmlSQL.Text = "Aguarde, processando #" & (lExecLinha + 1).ToString & "..."

            ' A DDL or DML statement runs here once. For a query, intResultado stays 0 and the
            ' work is left to Fill below.
            If {"CREATE TABLE", "DROP TABLE", "ALTER TABLE", "DELETE FROM", "INSERT ", "UPDATE "}.Any(Function(c) strBuffer.ToUpper.Contains(c)) Then intResultado = da.SelectCommand.ExecuteNonQuery

            If strBuffer.ToUpper.Contains("CREATE TABLE") Then
                strMensagem = "Tabela criada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DROP TABLE") Then
                strMensagem = "Tabela excluída com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("ALTER TABLE") Then
                strMensagem = "Tabela alterada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DELETE FROM") Then
                strMensagem = "Registros excluído(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("INSERT ") Then
                strMensagem = "Registro(s) inserido(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("UPDATE ") Then
                strMensagem = "Registro(s) atualizado(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            Else

                ' Fill creates or fills the DataTable named strTabela inside tempds, and the grid
                ' is bound to that table through bsResultadosSQL.
                lRespostaPadrao = True

                'Caso o tempds seja de outra instância, use: accessdataAdapter.Fill(tempds)
                da.Fill(tempds, strTabela)

                'Criação do BindingSource para o Grid
                bsResultadosSQL.DataSource = tempds.Tables(strTabela)
                BndNavResultados.BindingSource = bsResultadosSQL 'Para paginação

                DtgResultadosSQL.DataSource = bsResultadosSQL 'Dados para o Grid
                DtgResultadosSQL.Refresh()
                DtgResultadosSQL.Visible = lRespostaPadrao
                BndNavResultados.Visible = lRespostaPadrao
                TsslMsgsXmlSQL.Image = My.Resources.confirmar24x24
                TsslMsgsXmlSQL.Text = "Consulta executada com sucesso!"
                rTxt.Visible = Not lRespostaPadrao
                If DtgResultadosSQL.Rows.Count = 0 Then
                    TsslResults.Text = ""
                Else
                    TsslResults.Text = "Registros: " & DtgResultadosSQL.Rows.Count.ToString
                End If
                strMensagem = "Consulta executada com sucesso!"

            End If

            ' The flag is set before the connection is closed, and both happen only on the success
            ' path.
            lSQLExecutado = True
            connMySQL.Close()


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)

            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            TsslMsgsXmlSQL.Image = My.Resources.error16x16
            TsslMsgsXmlSQL.Text = ex.Message
            strBuffer += AtualizarResumoError(ex.Message, strSQLFromFor.Replace(vbNewLine, ""), lExecLinha)
            lSQLExecutado = False
        Finally
            'Se for CREATE, DROP ou ALTER Table, vamos "limpar" todas as Tabelas no TreeView e carregar novamente
            If strBuffer.ToUpper.Contains("CREATE TABLE") Or strBuffer.ToUpper.Contains("DROP TABLE") Or strBuffer.ToUpper.Contains("ALTER TABLE") Then
                BtnAbrirConexaoBanco.PerformClick()
            End If
            ' The adapter is disposed on every exit path, including the processing-only return.
            da.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the statement against PostgreSQL through Npgsql. Before filling the grid, a query is
    ''' also gated on the connection's FullState being Open. The DataSet is disposed and the
    ''' connection closed in the Finally block.
    ''' </summary>
    Private Sub ExecutaScriptSQLPostgreSQL(ByVal rTxt As RichTextBox, ByVal lRespostaPadrao As Boolean, ByVal strBuffer As String, ByVal strSQLFromFor As String, ByVal strTabela As String, ByVal lLimparTela As Boolean)
        Dim strMensagem As String

        'Lista de variáveis para execução
        Dim cn As NpgsqlConnection
        Dim comm As NpgsqlCommand
        Dim da As NpgsqlDataAdapter 'PostgreSql
        Dim tempds As DataSet

        ' The connection, the command and tempds are created before the Try because the Finally
        ' block disposes tempds and closes cn on every path.
        cn = New NpgsqlConnection
        comm = New NpgsqlCommand

        'Instanciamos o tempds, para não rodar o comando duas vezes, evitando problemas de execução (Exemplo, deletar e inserir)
        tempds = New DataSet

        Try

            If lParaProcessamento Then
                rTxt.Visible = Not lRespostaPadrao
                rTxt.Text = strBuffer
                ColorirTexto(rTxt)
                rTxt.Refresh()
                If Not lRespostaPadrao Then
                    rTxt.SelectionStart = Len(rTxt.Text)
                    rTxt.ScrollToCaret()
                    rTxt.Select()
                End If
                Exit Sub
            End If

            'Conexao
            cn.ConnectionString = CONNECTION_STRING_SQL
            ' The connection string is assigned just before opening, so the processing-only path
            ' never touches the database.
            cn.Open()

            With comm
                .Connection = cn
                .CommandType = CommandType.Text
                .CommandText = strSQLFromFor
            End With

            ' The adapter is built around comm, so da.SelectCommand below already refers to
            ' strSQLFromFor on cn.
            da = New Npgsql.NpgsqlDataAdapter(comm)

            ''Padrão Select
            ''Alterações de visibilidade
            SplitContainer1.Panel2.Visible = Not lRespostaPadrao
            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            rTxt.Visible = Not lRespostaPadrao

            BndNavResultados.BindingSource = Nothing
            DtgResultadosSQL.DataSource = Nothing
            DtgResultadosSQL.Refresh()

            Dim intResultado As Integer
            ' The same keyword list as in the other providers decides whether the statement goes
            ' through ExecuteNonQuery. Otherwise it is left to the Fill branch.
            If {"CREATE TABLE", "DROP TABLE", "ALTER TABLE", "DELETE FROM", "INSERT ", "UPDATE "}.Any(Function(c) strBuffer.ToUpper.Contains(c)) Then intResultado = da.SelectCommand.ExecuteNonQuery

            TsslMsgsXmlSQL.Text = "Aguarde, processando #" & (lExecLinha + 1).ToString & "..."

            If strBuffer.ToUpper.Contains("CREATE TABLE") Then
                strMensagem = "Tabela criada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("DROP TABLE") Then
                strMensagem = "Tabela excluída com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("ALTER TABLE") Then
                strMensagem = "Tabela alterada com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))

            ElseIf strBuffer.ToUpper.Contains("DELETE FROM") Then
                strMensagem = "Registros excluído(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))

            ElseIf strBuffer.ToUpper.Contains("INSERT ") Then
                strMensagem = "Registro(s) inserido(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            ElseIf strBuffer.ToUpper.Contains("UPDATE ") Then
                strMensagem = "Registro(s) atualizado(s) com sucesso!"
                strBuffer += AtualizaResumoSQL(intResultado, strMensagem, strSQLFromFor.Replace(vbNewLine, ""))
            Else

                lRespostaPadrao = True

                ' The grid is updated only while the connection reports Open. If it does not, the
                ' branch leaves the grid unbound and shows no success message, but the flag below
                ' is still set.
                If cn.FullState = ConnectionState.Open Then
                    da.SelectCommand = comm

                    ' tempds is disposed in the Finally block, but the grid keeps its binding
                    ' through bsResultadosSQL to the table filled here.
                    da.Fill(tempds, strTabela)

                    'Criação do BindingSource para o Grid
                    bsResultadosSQL.DataSource = tempds.Tables(strTabela)
                    BndNavResultados.BindingSource = bsResultadosSQL 'Para paginação

                    DtgResultadosSQL.DataSource = bsResultadosSQL 'Dados para o Grid
                    DtgResultadosSQL.Refresh()
                    DtgResultadosSQL.Visible = lRespostaPadrao
                    BndNavResultados.Visible = lRespostaPadrao
                    TsslMsgsXmlSQL.Image = My.Resources.confirmar24x24
                    TsslMsgsXmlSQL.Text = "Consulta executada com sucesso!"
                    rTxt.Visible = Not lRespostaPadrao
                    If DtgResultadosSQL.Rows.Count = 0 Then
                        TsslResults.Text = ""
                    Else
                        TsslResults.Text = "Registros: " & DtgResultadosSQL.Rows.Count.ToString
                    End If
                    strMensagem = "Consulta executada com sucesso!"
                End If

            End If

            ' The success flag is set after whichever branch ran, before the Finally block closes
            ' the connection.
            lSQLExecutado = True

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)

            DtgResultadosSQL.Visible = lRespostaPadrao
            BndNavResultados.Visible = lRespostaPadrao
            TsslMsgsXmlSQL.Image = My.Resources.error16x16
            TsslMsgsXmlSQL.Text = ex.Message
            strBuffer += AtualizarResumoError(ex.Message, strSQLFromFor.Replace(vbNewLine, ""), lExecLinha)
            lSQLExecutado = False
        Finally
            'Se for CREATE, DROP ou ALTER Table, vamos "limpar" todas as Tabelas no TreeView e carregar novamente
            If strBuffer.ToUpper.Contains("CREATE TABLE") Or strBuffer.ToUpper.Contains("DROP TABLE") Or strBuffer.ToUpper.Contains("ALTER TABLE") Then
                BtnAbrirConexaoBanco.PerformClick()
            End If
            ' These two cleanup calls run after success, failure and the processing-only return.
            tempds.Dispose()
            cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds TvTabelas from the open SQLite database. It adds a "Tabelas" root with one node per
    ''' table and a "Visões" root with one node per view, including that view's columns. It also
    ''' refreshes declarationSnippets with every table and view name that was added.
    ''' </summary>
    Private Sub CarregaTabelasSQLite()
        ' Nothing happens unless the update checkbox is ticked. In that case the tree and
        ' declarationSnippets keep their previous contents.
        If ckbAtualizarSetencas.Checked Then
            Dim strSQLSel As String
            Dim strDeclarationSnippets As String = ""

            ' SQLiteConn is shared form state. It is opened here and closed at the end of the
            ' method, but only if no exception occurs in between.
            SQLiteConn.Open()

            'Como a ideia é buscar todos os componentes do Banco, salvaremos as tabelas
            strSQLSel = "SELECT name FROM sqlite_master
                            WHERE type IN ('table') AND name NOT LIKE 'sqlite_%'
                            UNION ALL
                            SELECT name FROM sqlite_temp_master
                            WHERE type IN ('table')
                            ORDER BY 1"

            Dim Key As String = ""
            Dim Table As TreeNode = Nothing
            Dim Field As TreeNode = Nothing
            Dim NameDB As TreeNode = Nothing

            ' lastTable holds the name of the last node added. It is not reset between the table
            ' loop and the view loop.
            Dim lastTable As String = String.Empty
            Dim lastDB As String = String.Empty

            ' The whole tree is cleared before rebuilding, so nodes from other providers or from
            ' earlier loads do not remain.
            TvTabelas.Nodes.Clear()
            TvTabelas.Refresh()

            'Leio todas as Tabelas da Base de Dados
            Using command As SQLiteCommand = New SQLiteCommand(SQLiteConn)

                'Command
                command.CommandText = strSQLSel
                command.Prepare()

                'Quantidade real de campos
                Dim qtdeCampos As Integer = 0

                'Contador de registros
                Dim contador As Integer = 0

                'Execução do Reader...
                Using myReader As SQLiteDataReader = command.ExecuteReader
                    qtdeCampos = myReader.FieldCount

                    contador = 0

                    'Inicializamos a lista de Campos...
                    Table = TvTabelas.Nodes.Add("Tabelas", "Tabelas", 1, 1) 'imageIndex
                    ' The union is ordered by name, so duplicate names end up next to each other.
                    ' For example, "clientes" in both the main and the temp schema yields two rows
                    ' in a row, and the second is skipped by the lastTable check.
                    While (myReader.Read())
                        ' Do somethings with read records
                        Dim indexName As String = myReader("name")

                        ' Under Option Compare Text, this <> comparison ignores case, so
                        ' "Clientes" followed by "clientes" also counts as the same name.
                        If lastTable <> indexName Then
                            Key = "Table_" + indexName 'Key

                            ' The key "Table_" + name lets a node be found by key, and Tag holds
                            ' the bare table name for later use.
                            Field = Table.Nodes.Add(Key, indexName, 2, 2) 'key, text, imageIndex, selectedImageIndex
                            Field.Tag = indexName

                            lastTable = indexName
                            strDeclarationSnippets = strDeclarationSnippets + indexName + " ,"
                        End If
                        ' The success flag is set only when at least one table row is read. An
                        ' empty database leaves it unchanged.
                        SQLiteConn_Success = True
                    End While

                End Using

            End Using

            'Como a ideia é buscar todos os componentes do Banco, salvaremos as visões
            strSQLSel = "SELECT name FROM sqlite_master
                            WHERE type IN ('view') AND name NOT LIKE 'sqlite_%'
                            UNION ALL
                            SELECT name FROM sqlite_temp_master
                            WHERE type IN ('view')
                            ORDER BY 1"

            'Leio todas as Visões da Base de Dados
            Using commad As SQLiteCommand = New SQLiteCommand(SQLiteConn)

                'Command
                commad.CommandText = strSQLSel
                commad.Prepare()

                'Quantidade real de campos
                Dim qtdeCampos As Integer = 0

                'Contador de registros
                Dim contador As Integer = 0

                'Execução do Reader...
                Using myReader As SQLiteDataReader = commad.ExecuteReader
                    qtdeCampos = myReader.FieldCount

                    contador = 0

                    'Inicializamos a lista de Campos...
                    Table = TvTabelas.Nodes.Add("Visões", "Visões", 1, 1) 'imageIndex
                    ' Each view gets a node keyed "View_" + name under the "Visões" root. After
                    ' that, its columns are read with a nested command on the same connection
                    ' while the outer reader is still open.
                    While (myReader.Read())
                        ' Do somethings with read records
                        Dim indexName As String = myReader("name")

                        If lastTable <> indexName Then
                            Key = "View_" + indexName 'Key

                            Field = Table.Nodes.Add(Key, indexName, 2, 2) 'key, text, imageIndex, selectedImageIndex
                            Field.Tag = indexName

                            lastTable = indexName
                            strDeclarationSnippets = strDeclarationSnippets + indexName + " ,"
                        End If

                        'Colunas da Tabela
                        strSQLSel = "PRAGMA table_info('" & indexName.Replace("'", "''") & "');"

                        'Leio todas as colunas da Visão
                        Using commad2 As SQLiteCommand = New SQLiteCommand(SQLiteConn)

                            'Command
                            commad2.CommandText = strSQLSel
                            commad2.Prepare()

                            'Quantidade real de campos
                            Dim qtdeCamposCol As Integer = 0

                            'Contador de registros
                            Dim contadorCol As Integer = 0

                            'Execução do Reader...
                            Using myReader2 As SQLiteDataReader = commad2.ExecuteReader
                                qtdeCamposCol = myReader2.FieldCount

                                contadorCol = 0

                                'Colunas da Tabela
                                Dim COLUMN_TYPE As String = ""
                                Dim NULLABLE As String = ""
                                Dim COLUMN_DEFAULT As String = ""
                                Dim CaptionColumn As String
                                Dim NewNodeColumn As TreeNode = Nothing
                                While (myReader2.Read())
                                    ' Do somethings with read records
                                    COLUMN_TYPE = IIf(myReader2(2).ToString = "", "", " " + myReader2(2).ToString & "")

                                    NULLABLE = IIf(myReader2(3).ToString = "", " NULL ", " NOT NULL ")
                                    COLUMN_DEFAULT = IIf(myReader2(4).ToString = "", " ", " DEFAULT " + myReader2(4).ToString)
                                    ' The caption shows the column name followed by the type,
                                    ' nullability and default text in brackets. An empty declared
                                    ' type or an empty default adds only spaces.
                                    CaptionColumn = myReader2(1).ToString() + " [" + COLUMN_TYPE + NULLABLE + COLUMN_DEFAULT + "]"

                                    NewNodeColumn = Field.Nodes.Add("Column", CaptionColumn, 8, 8)
                                    ' Tag holds the plain column name, so code that reads the node
                                    ' gets the name without the bracketed caption.
                                    NewNodeColumn.Tag = myReader2(1).ToString()

                                End While

                                contadorCol += 1

                            End Using

                        End Using

                        contador += 1

                    End While
                End Using

            End Using

            ' The accumulated text ends in "," and Mid removes that last character before
            ' splitting. For example, "a ,b ," becomes "a ,b ", which splits into "a " and "b ",
            ' so each entry keeps its trailing space.
            If strDeclarationSnippets <> "" Then
                strDeclarationSnippets = Mid(strDeclarationSnippets, 1, Len(strDeclarationSnippets) - 1)
                declarationSnippets = strDeclarationSnippets.Split(CType(",", Char()))
            End If

            TvTabelas.Refresh()
            TvTabelas.CollapseAll()

            ' After collapsing everything, only the tables root is selected and expanded. It is
            ' looked up by the key "Tabelas" that was given when it was added.
            TvTabelas.SelectedNode = TvTabelas.Nodes("Tabelas")
            TvTabelas.Nodes("Tabelas").Expand()

            TvTabelas.Focus()

            ' This Close is reached only if every read above succeeds, because the method has no
            ' Try block.
            SQLiteConn.Close()

        End If
    End Sub

End Class
