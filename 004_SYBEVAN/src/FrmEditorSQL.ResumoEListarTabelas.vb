' Fills a ListView with the column details of a table node, from SQLite, MySQL or PostgreSQL
' metadata, and extracts one column definition from a SQLite CREATE TABLE text. It also handles
' several editor events: stopping a run, grid data errors, building the execution-summary text and
' choosing the database whose tables are listed. The three Popular methods follow one pattern. The
' node caption gets a translated suffix in parentheses while the query runs and is restored in
' Finally. The ListView is cleared and refilled in the column order ordinal, name, upper-cased
' type, size, nullability, default and a key or auto cell. A database choice made in the menu, in
' the split button or by a selection change goes through ListarTabelas, which settles BancoConexao
' from the INI file and lDentroSistema and then clicks BtnAbrirConexaoBanco. Option Compare Text
' makes every = and <> string comparison in the file ignore case.
Option Compare Text

Imports Npgsql
Imports NpgsqlTypes

Imports System.Threading
Imports System.Runtime.InteropServices
Imports FastColoredTextBoxNS
Imports MySql.Data.MySqlClient
Imports System.Text

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    'animação do botão executar SQL

    Public Sub PopularCamposSQLiteListview(e As TreeNode, lv As ListView)
        ' The node text serves both as the table name in the query and as the caption, so it is
        ' saved first. The next line appends a suffix that stays visible while the columns load
        ' and is removed in Finally, even when an error occurs.
        Dim nomeBackup As String = e.Text
        e.Text = e.Text & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

        Try
            Using conn As New SQLite.SQLiteConnection()

            Dim sql As String = ""
            ' The table name goes into a quoted literal with each apostrophe doubled, so a table
            ' named o'clock is sent as 'o''clock' and stays one literal.
            sql = "PRAGMA table_info('" & nomeBackup.Replace("'", "''") & "');"

            conn.ConnectionString = FuncoesSQL.CONNECTION_STRING_SQL
            conn.Open()

            Using cmd As New SQLite.SQLiteCommand(conn)
                cmd.CommandText = sql
                cmd.Prepare()

                Dim QtdCampos As Integer = 0
                Dim ContadorLinha As Integer = 0

                Using rdr As SQLite.SQLiteDataReader = cmd.ExecuteReader
                    QtdCampos = rdr.FieldCount
                    ContadorLinha = 0
                    lv.Items.Clear()
                    Do While rdr.Read()
                        Dim objCodigo As String = ""
                        Dim objCampo As String = ""
                        Dim objTipo As String = ""
                        Dim objTamanho As String = ""
                        Dim objPadrao As String = ""
                        Dim objNulo As String = ""
                        Dim objPrimario As String = ""

                        If Not IsDBNull(rdr(0)) Then objCodigo = rdr(0).ToString
                        If Not IsDBNull(rdr(1)) Then objCampo = rdr(1).ToString
                        If Not IsDBNull(rdr(2)) Then objTipo = rdr(2).ToString
                        ' A notnull of 0 shows NULL and any other value shows NOT NULL. The pk
                        ' value shows PK only when it is 1, so every other value, 0 included,
                        ' leaves the cell blank. The size cell stays empty because the declared
                        ' type text, such as VARCHAR(20), already carries any length.
                        If Not IsDBNull(rdr(3)) Then objNulo = IIf(rdr(3) = 0, "NULL", "NOT NULL")
                        If Not IsDBNull(rdr(4)) Then objPadrao = rdr(4).ToString
                        If Not IsDBNull(rdr(5)) Then objPrimario = IIf(rdr(5) = 1, "PK", "")


                        ' The subitems follow the ListView column order: the ordinal as item text,
                        ' then name, type, size, nullability, default and key. The MySQL and
                        ' PostgreSQL fillers keep the same order, so one ListView layout serves
                        ' all three.
                        Dim item As New ListViewItem() With {
                          .Text = objCodigo,
                          .ImageIndex = 0
                        }
                        item.SubItems.Add(objCampo)
                        item.SubItems.Add(objTipo.ToUpper)
                        item.SubItems.Add(objTamanho)
                        item.SubItems.Add(objNulo)
                        item.SubItems.Add(objPadrao)
                        item.SubItems.Add(objPrimario.ToUpper)

                        lv.Items.Add(item)
                        ' Ajusta as colunas a width máxima de cada uma
                        lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                    Loop

                    ' Ajusta as colunas caso não haja valor para que represente no mínimo o tamanho do cabeçalho
                    lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
                    'ajusta a quantidade de linhas
                    ContadorLinha += 1

                End Using
            End Using

            conn.Close()
            End Using

        Catch ex As Exception
            ' Failures here are only logged, with no popup as in the other two fillers. The
            ' ListView keeps whatever state it had when the error was raised.
            ErrorLogs.Logerrors(ex)
        Finally
            e.Text = nomeBackup
        End Try

    End Sub

    Public Sub PopularCamposMySQLListview(e As TreeNode, lv As ListView)
        Dim nomeBackup As String = e.Text
        Dim sql As String = ""

        Try
            e.Text = e.Text & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

            ' The inner query narrows INFORMATION_SCHEMA.COLUMNS to the current database (@banco)
            ' and the outer query narrows it to the table (@tabela). The display strings are built
            ' in SQL: a default of 0 comes back as DEFAULT "0", because the doubled quotes in the
            ' VB literal are one double quote in SQL. Nullability comes back as a space-padded
            ' NULL or NOT NULL, and key columns as PK.
            sql = "SELECT ORDINAL_POSITION 'ORDEM'
                                        , COLUMN_NAME 'CAMPO'
                                        , DATA_TYPE 'TIPO'
                                        , CHARACTER_MAXIMUM_LENGTH 'TAMANHO'
                                        , CASE WHEN COLUMN_DEFAULT='' OR COLUMN_DEFAULT IS NULL  THEN '' ELSE CONCAT(' DEFAULT ','""', COLUMN_DEFAULT, '""') END 'PADRAO'
                                        , CASE WHEN IS_NULLABLE='NO' THEN ' NOT NULL ' ELSE ' NULL ' END 'NULO'
                                        , CASE WHEN COLUMN_KEY='PRI' THEN ' PK ' ELSE '' END 'PRIMARIA'
                                        , EXTRA
                                        FROM  
                                        (
	                                        SELECT ORDINAL_POSITION
                                                ,TABLE_NAME
		                                        , COLUMN_NAME
		                                        , DATA_TYPE
		                                        , CHARACTER_MAXIMUM_LENGTH
                                                , COLUMN_DEFAULT
                                                , IS_NULLABLE
                                                , COLUMN_TYPE
                                                , COLUMN_KEY
                                                , EXTRA 
                                                FROM INFORMATION_SCHEMA.COLUMNS 
                                                WHERE  TABLE_SCHEMA=@banco
                                                ORDER BY ORDINAL_POSITION
                                        )  TABELA
                                        WHERE TABLE_NAME = @tabela  "

            Using conn2 As New MySql.Data.MySqlClient.MySqlConnection(CONNECTION_STRING_SQL)
            Dim cmd As MySqlCommand = conn2.CreateCommand()
            cmd.CommandText = sql
            ' The parameters are bound before the connection opens. The database is BancoConexao,
            ' as settled by ListarTabelas. The table is the saved nomeBackup, because e.Text
            ' already carries the loading suffix.
            cmd.Parameters.AddWithValue("@banco", BancoConexao)
            cmd.Parameters.AddWithValue("@tabela", nomeBackup)
            conn2.Open()

            lv.Items.Clear()

            Using reader As MySqlDataReader = cmd.ExecuteReader()
            Do While reader.Read()
                Dim objOrdem As String = ""
                Dim objCampo As String = ""
                Dim objTipo As String = ""
                Dim objTamanho As String = ""
                Dim objPadrao As String = ""
                Dim objNulo As String = ""
                Dim objPrimario As String = ""
                Dim objExtra As String = ""

                If Not IsDBNull(reader.GetString("ORDEM")) Then objOrdem = reader.GetString("ORDEM")
                If Not IsDBNull(reader.GetString("CAMPO")) Then objCampo = reader.GetString("CAMPO")
                If Not IsDBNull(reader.GetString("TIPO")) Then objTipo = reader.GetString("TIPO")
                ' TAMANHO is NULL for types without a character length, such as INT, and this
                ' indexer test leaves the size cell empty in that case.
                If Not IsDBNull(reader("TAMANHO")) Then objTamanho = reader.GetString("TAMANHO")
                If Not IsDBNull(reader.GetString("PADRAO")) Then objPadrao = reader.GetString("PADRAO")
                If Not IsDBNull(reader.GetString("NULO")) Then objNulo = reader.GetString("NULO")
                If Not IsDBNull(reader.GetString("PRIMARIA")) Then objPrimario = reader.GetString("PRIMARIA")
                If Not IsDBNull(reader.GetString("EXTRA")) Then objExtra = reader.GetString("EXTRA")

                Dim item As New ListViewItem() With {
                    .Text = objOrdem,
                    .ImageIndex = 0
                }
                item.SubItems.Add(objCampo)
                item.SubItems.Add(objTipo.ToUpper)
                item.SubItems.Add(objTamanho)
                item.SubItems.Add(objNulo)
                item.SubItems.Add(objPadrao)

                ' The last cell joins the key and EXTRA values. A primary key with auto_increment
                ' shows " PK  AUTO_INCREMENT", keeping the padding from the query, and a plain
                ' column shows a single space.
                item.SubItems.Add(objPrimario.ToUpper & " " & objExtra.ToUpper)
                lv.Items.Add(item)

                ' Ajusta as colunas a width máxima de cada uma
                lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

            Loop

            ' Ajusta as colunas caso não haja valor para que represente no mínimo o tamanho do cabeçalho
            lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            reader.Close()
            End Using
            cmd = Nothing
            conn2.Close()
            End Using

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            ' Errors are logged and also shown in a popup with the exception message.
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            e.Text = nomeBackup
        End Try
    End Sub

    Public Sub PopularCamposPostgresListview(e As TreeNode, lv As ListView)
        Dim nomeBackup As String = e.Text

        Try
            ' Unlike the other two fillers, this one loads the whole result into a DataSet through
            ' NpgsqlDataAdapter before touching the ListView, so reading is finished before any
            ' row is displayed.
            Using conn As New NpgsqlConnection
            Dim sql = New NpgsqlCommand
            Dim sqlAptr As NpgsqlDataAdapter
            Dim ds As New DataSet

            conn.ConnectionString = CONNECTION_STRING_SQL

            conn.Open()
            sql.Connection = conn
            sql.CommandType = CommandType.Text

            ' udt_name gives PostgreSQL's internal type names, such as int4 or varchar, which are
            ' upper-cased for display. table_catalog is matched to the database name and the
            ' system schemas are excluded, but no schema is chosen. A table name found in two user
            ' schemas therefore lists the columns of both, interleaved by ordinal position.
            sql.CommandText = "SELECT ordinal_position AS ""ORDEM""" & vbCrLf &
                            ", column_name AS ""CAMPO""" & vbCrLf &
                            ", udt_name AS ""TIPO""" & vbCrLf &
                            ", character_maximum_length AS ""TAMANHO""" & vbCrLf &
                            ", column_default AS ""PADRAO""" & vbCrLf &
                            ", is_nullable AS ""NULO""" & vbCrLf &
                            ", is_identity AS ""AUTO""" & vbCrLf &
                            "FROM information_schema.columns" & vbCrLf &
                            "where table_catalog = @banco and table_name = @tabela" & vbCrLf &
                            "AND table_schema NOT IN ('pg_catalog', 'information_schema')" & vbCrLf &
                            "order by ordinal_position"
            sql.Parameters.AddWithValue("@banco", BancoConexao)
            sql.Parameters.AddWithValue("@tabela", nomeBackup)

            sqlAptr = New NpgsqlDataAdapter(sql)
            sqlAptr.Fill(ds)

            ' Fill has already run by this point, so this check only gates the display on the
            ' connection still reporting Open.
            If conn.FullState = ConnectionState.Open Then
                Dim sqlSelect As String = ""

                Dim dt As DataTable = ds.Tables(0)
                lv.Items.Clear()

                For Each dr As DataRow In dt.Rows
                    Dim objOrdem As String = ""
                    Dim objCampo As String = ""
                    Dim objTipo As String = ""
                    Dim objTamanho As String = ""
                    Dim objPadrao As String = ""
                    Dim objNulo As String = ""
                    Dim objAuto As String = ""

                    If Not IsDBNull(dr("ORDEM")) Then objOrdem = dr("ORDEM")
                    If Not IsDBNull(dr("CAMPO")) Then objCampo = dr("CAMPO")
                    If Not IsDBNull(dr("TIPO")) Then objTipo = dr("TIPO")
                    If Not IsDBNull(dr("TAMANHO")) Then objTamanho = dr("TAMANHO").ToString
                    If Not IsDBNull(dr("PADRAO")) Then objPadrao = dr("PADRAO")
                    ' is_nullable and is_identity hold the text YES or NO, so YES maps to NULL and
                    ' to AUTO, and any other text gives NOT NULL and an empty cell. The last cell
                    ' here shows identity, where the MySQL filler shows key plus EXTRA and the
                    ' SQLite filler shows PK.
                    If Not IsDBNull(dr("NULO")) Then objNulo = IIf(dr("NULO").ToString.ToUpper = "YES", "NULL", "NOT NULL")
                    If Not IsDBNull(dr("AUTO")) Then objAuto = IIf(dr("AUTO").ToString.ToUpper = "YES", "AUTO", "")

                    'campo, tipo, Tamanho, nulo, padrão, autoIncremento
                    Dim item As New ListViewItem() With {
                      .Text = objOrdem,
                      .ImageIndex = 0
                    }
                    item.SubItems.Add(objCampo)
                    item.SubItems.Add(objTipo.ToUpper)
                    item.SubItems.Add(objTamanho)
                    item.SubItems.Add(objNulo)
                    item.SubItems.Add(objPadrao)
                    item.SubItems.Add(objAuto)

                    lv.Items.Add(item)
                    ' Ajusta as colunas a width máxima de cada uma
                    lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                Next
                ' Ajusta as colunas caso não haja valor para que represente no mínimo o tamanho do cabeçalho
                lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

                ds.Dispose()

            End If

            conn.Close()
            End Using

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            e.Text = nomeBackup
        End Try

    End Sub

    ''' <summary>
    ''' Returns one column's definition, with its parentheses removed, from the CREATE TABLE text in
    ''' sqlite_master. It returns an empty string when the table or column is not found or when an
    ''' error is logged.
    ''' </summary>
    Public Function DetalhesSqlite(nomeTabela As String, Campo As String) As String
        Dim resultado As String = ""

        Try
            Using conn As New SQLite.SQLiteConnection()
            Dim aItens As String() = {}

            Dim sql As String = ""
            ' Filtering sqlite_master on tbl_name with type 'table' yields the CREATE TABLE
            ' statement itself, and the table name is a bound parameter here.
            sql = "SELECT sql FROM sqlite_master WHERE tbl_name = @tabela AND type = 'table';"

            conn.ConnectionString = FuncoesSQL.CONNECTION_STRING_SQL
            conn.Open()

            Using cmd As New SQLite.SQLiteCommand(conn)
                cmd.CommandText = sql
                cmd.Parameters.AddWithValue("@tabela", nomeTabela)
                cmd.Prepare()

                Dim QtdCampos As Integer = 0
                Dim ContadorLinha As Integer = 0

                Using rdr As SQLite.SQLiteDataReader = cmd.ExecuteReader
                    QtdCampos = rdr.FieldCount
                    ContadorLinha = 0
                    Do While rdr.Read()
                        Dim objSQL As String = ""

                        If Not IsDBNull(rdr(0)) Then
                            objSQL = rdr(0).ToString
                            ' The split happens on every comma outside the type parentheses. If
                            ' several rows were read, the last one read replaces aItens.
                            aItens = DividirColunas(objSQL)
                        End If
                    Loop

                    ContadorLinha += 1

                End Using
            End Using

            ' Trace for CREATE TABLE t (id INTEGER PRIMARY KEY, name TEXT): DividirColunas gives
            ' "CREATE TABLE t (id INTEGER PRIMARY KEY" and " name TEXT)". The first item needs the
            ' CREATE TABLE prefix stripped, while later items only need trimming.
            If aItens.Length > 0 Then
                Dim contadorCampos As Integer = 0
                For Each objCampo As String In aItens
                    If contadorCampos = 0 Then
                        ' Mid(objCampo, 2) drops the first character. Because IndexOf is 0-based
                        ' and Mid is 1-based, starting at IndexOf("(") + 2 lands just after the
                        ' parenthesis. In "REATE TABLE t (id INTEGER PRIMARY KEY" the parenthesis
                        ' is at index 14, so Mid starts at 16 and yields "id INTEGER PRIMARY KEY".
                        Dim objCampoPrametro As String = Mid(objCampo, 2)
                        Dim objDetalhe As String = Mid(objCampoPrametro, objCampoPrametro.IndexOf("(") + 2).Trim()

                        ' The column name is the text before the first space, "id" here. A
                        ' definition with no space makes IndexOf return -1. Mid then raises
                        ' ArgumentException for the negative length, the Catch logs it, and the
                        ' function returns an empty string.
                        Dim objNomeCampoPrincipal As String = Mid(objDetalhe, 1, objDetalhe.IndexOf(" "))

                        If objNomeCampoPrincipal.ToLower = Campo.ToLower Then
                            ' Every parenthesis is removed, including those of a type size, so
                            ' "price DECIMAL(10,2)" is returned as "price DECIMAL10,2". The
                            ' comparison ignores case, so asking for ID matches id.
                            resultado = objDetalhe.Replace("(", "").Replace(")", "").Trim()
                            Exit For
                        End If

                    Else
                        ' Later items start with the spaces or line break that followed the comma,
                        ' and Trim drops them. " name TEXT)" becomes "name TEXT)", and the text up to the
                        ' first space, "name", is compared.
                        Dim objCampoPrametro As String = objCampo.Trim()
                        Dim objNomeCampoPrincipal As String = Mid(objCampoPrametro, 1, objCampoPrametro.IndexOf(" "))

                        If objNomeCampoPrincipal.ToLower = Campo.ToLower Then
                            resultado = objCampoPrametro.Replace("(", "").Replace(")", "").Trim()
                            Exit For
                        End If

                    End If
                    contadorCampos += 1
                Next
            End If

            conn.Close()
            End Using

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        Finally

        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' Splits the text at commas found at parenthesis depth 0 or 1, tracking depth with a counter.
    ''' Commas nested deeper, such as the one in DECIMAL(10,2) inside a column list, stay within
    ''' their item. The piece after the last comma is always added, so text without commas returns
    ''' one item and an empty string returns one empty item.
    ''' </summary>
    Private Shared Function DividirColunas(texto As String) As String()
        Dim itens As New System.Collections.Generic.List(Of String)
        Dim nivel As Integer = 0
        Dim inicio As Integer = 0
        For i As Integer = 0 To texto.Length - 1
            Select Case texto(i)
                Case "("c
                    nivel += 1
                Case ")"c
                    nivel -= 1
                Case ","c
                    ' Depth 1 is inside the outer parentheses of CREATE TABLE, where column
                    ' definitions are separated. Moving inicio past the comma makes the next item
                    ' begin with whatever followed it.
                    If nivel <= 1 Then
                        itens.Add(texto.Substring(inicio, i - inicio))
                        inicio = i + 1
                    End If
            End Select
        Next
        itens.Add(texto.Substring(inicio))
        Return itens.ToArray()
    End Function

    Private Sub BtnParar_Click(sender As Object, e As EventArgs) Handles BtnParar.Click
        Try

            ' The flag is set before the status labels are looked up, so it holds even if the
            ' lookup below fails.
            lParaProcessamento = True

            ' BtnFecharAbaAtiva.Tag holds the active tab's number. The status strip and its labels
            ' are found by names built from it, such as StatusGrid2 and LblGridMensagem2.
            Dim Numero As String = BtnFecharAbaAtiva.Tag
            Dim NomeBarra As String = "StatusGrid" & Numero
            Dim LblGridTabela As String = "LblGridTabela" & Numero
            Dim LbLGridRegistros As String = "LbLGridRegistros" & Numero
            Dim LblGridMensagem As String = "LblGridMensagem" & Numero

            ' The auxiliary labels start as new labels that belong to no strip. If a name is not
            ' found, its variable still points at that loose label, and the writes below change
            ' nothing on screen.
            Dim LblGridTabelaAuxiliar As New System.Windows.Forms.ToolStripStatusLabel
            Dim LbLGridRegistrosAuxiliar As New System.Windows.Forms.ToolStripStatusLabel
            Dim LblGridMensagemAuxiliar As New System.Windows.Forms.ToolStripStatusLabel

            'Procura a barra de status
            Dim sb As StatusStrip
            ' If no control has that name, sb is Nothing and the loop raises an exception. The
            ' Catch only logs it, which leaves BtnParar enabled and trd not suspended by this
            ' handler.
            sb = RecursiveFindControl(ControleTabSQL, NomeBarra)

            For Each tsi As Object In sb.Items
                If tsi.Name.ToString.ToLower = LblGridTabela.ToLower Then
                    LblGridTabelaAuxiliar = CType(sb.Items.Item(tsi.Name), ToolStripStatusLabel)
                End If
                If tsi.Name.ToString.ToLower = LbLGridRegistros.ToLower Then
                    LbLGridRegistrosAuxiliar = CType(sb.Items.Item(tsi.Name), ToolStripStatusLabel)
                End If
                If tsi.Name.ToString.ToLower = LblGridMensagem.ToLower Then
                    LblGridMensagemAuxiliar = CType(sb.Items.Item(tsi.Name), ToolStripStatusLabel)
                End If
            Next

            BtnParar.Enabled = False
            LblGridMensagemAuxiliar.Image = My.Resources.parar20x20
            LblGridMensagemAuxiliar.Text = "Ação cancelada"
            LblGridTabelaAuxiliar.Text = ""
            LbLGridRegistrosAuxiliar.Text = ""

            ' The thread held in trd is suspended only after the labels show the cancellation and
            ' BtnParar has been disabled.
            trd.Suspend()


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try

    End Sub

    Private Sub XDgvResultado_DataError(sender As Object, anError As DataGridViewDataErrorEventArgs)
        ' Context is a flags value and each test is an exact match. A combined context, such as
        ' Parsing together with Commit, shows no popup, though the row and cell are still marked
        ' below.
        If anError.Context = DataGridViewDataErrorContexts.Commit Then
            Popup.PopupShow("Error", "Commit error", "erro64x64")
        End If
        If anError.Context = DataGridViewDataErrorContexts.CurrentCellChange Then
            Popup.PopupShow("Error", "Cell change", "erro64x64")
        End If
        If anError.Context = DataGridViewDataErrorContexts.Parsing Then
            Popup.PopupShow("Error", "parsing error", "erro64x64")
        End If
        If anError.Context = DataGridViewDataErrorContexts.LeaveControl Then
            Popup.PopupShow("Error", "Leave control error", "erro64x64")
        End If

        Dim view As DataGridView = CType(sender, DataGridView)
        view.Rows(anError.RowIndex).ErrorText = "an error"
        view.Rows(anError.RowIndex).Cells(anError.ColumnIndex).ErrorText = "an error"

        ' Setting ThrowException to False keeps the grid from raising the exception after this
        ' handler returns, so the error shows only through the ErrorText marks.
        anError.ThrowException = False
    End Sub

    Private Sub LimparListaDeArquivosRecentesToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ClearRecentFiles()
    End Sub

    ''' <summary>
    ''' Returns a summary block of text for one executed statement, and the caller decides where to
    ''' put it. Linha is zero-based and printed one-based, so a Linha of 0 shows [#1].
    ''' </summary>
    Public Function AtualizaResumoSQL(Quantidade As Integer, Mensagem As String, SQL As String, Linha As Integer) As String
        Dim ResumoSQL As String = ""

        If LogCompleto Then
            ResumoSQL = ResumoSQL & "*** " & Application.ProductName & vbNewLine
            ResumoSQL = ResumoSQL & "*** " & Application.ProductVersion & vbNewLine
            ResumoSQL = ResumoSQL & "*** " & Now.ToLongDateString & vbNewLine

            ResumoSQL = ResumoSQL & vbNewLine
        End If

        Dim SQL2 As String = ""
        ' Statements longer than 50 characters are cut to their first 50 plus "...", so a
        ' 120-character statement prints as 53 characters.
        If SQL.Length > 50 Then
            SQL2 = Mid(SQL, 1, 50) & "..."
        Else
            SQL2 = SQL
        End If

        ' Quantidade picks the wording: 1 gives linha afetada and 2 or more gives linhas afetadas.
        ' Zero or any negative value, such as -1, gives Nenhuma linha afetada, and then even the
        ' full log shows neither the message nor the SQL. The brief mode prints only the count
        ' line.
        If Quantidade > 0 Then
            If Quantidade = 1 Then
                If LogCompleto Then
                    ResumoSQL = ResumoSQL & "[#" & (Linha + 1).ToString & "]" & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] (" & (Quantidade).ToString & " linha afetada)" & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] " & Mensagem & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] " & SQL2 & vbNewLine
                Else
                    ResumoSQL = ResumoSQL & "[info] (" & (Quantidade).ToString & " linha afetada)" & vbNewLine
                End If
            Else
                If LogCompleto Then
                    ResumoSQL = ResumoSQL & "[#" & (Linha + 1).ToString & "]" & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] (" & (Quantidade).ToString & " linhas afetadas)" & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] " & Mensagem & vbNewLine
                    ResumoSQL = ResumoSQL & "[info] " & SQL2 & vbNewLine
                Else
                    ResumoSQL = ResumoSQL & "[info] (" & (Quantidade).ToString & " linhas afetadas)" & vbNewLine
                End If
            End If
        Else
            If LogCompleto Then
                ResumoSQL = ResumoSQL & "[#" & (Linha + 1).ToString & "]" & vbNewLine
                ResumoSQL = ResumoSQL & "[info] (Nenhuma linha afetada)" & vbNewLine
            Else
                ResumoSQL = ResumoSQL & "[info] (Nenhuma linha afetada)" & vbNewLine
            End If
        End If
        ' A trailing blank line separates consecutive summaries.
        ResumoSQL = ResumoSQL & vbNewLine

        Return ResumoSQL
    End Function

    ''' <summary>
    ''' Builds the block for a failed statement. The brief form holds only the error message. The
    ''' full form adds the header, the one-based statement number and the SQL, cut at the same 50
    ''' characters.
    ''' </summary>
    Public Function AtualizarResumoError(Mensagem As String, SQL As String, Linha As Integer) As String
        Dim SQL2 As String = ""
        If SQL.Length > 50 Then
            SQL2 = Mid(SQL, 1, 50) & "..."
        Else
            SQL2 = SQL
        End If

        Dim ResumoSQL As String = ""

        If LogCompleto Then
            ResumoSQL = ResumoSQL & "*** " & Application.ProductName & vbNewLine
            ResumoSQL = ResumoSQL & "*** " & Application.ProductVersion & vbNewLine
            ResumoSQL = ResumoSQL & "*** " & Now.ToLongDateString & vbNewLine

            ResumoSQL = ResumoSQL & vbNewLine

            ResumoSQL = ResumoSQL & "[#" & (Linha + 1).ToString & "]" & vbNewLine
            ResumoSQL = ResumoSQL & "[error] " & Mensagem & vbNewLine
            ResumoSQL = ResumoSQL & "[error] " & SQL2 & vbNewLine
            ResumoSQL = ResumoSQL & vbNewLine
        Else
            ResumoSQL = ResumoSQL & "[error] " & Mensagem & vbNewLine
            ResumoSQL = ResumoSQL & vbNewLine
        End If

        Return ResumoSQL
    End Function

    Private Sub BtnLogCompleto_Click(sender As Object, e As EventArgs) Handles BtnLogCompleto.Click
        ' Checked is flipped by hand here. It is then copied into the shared LogCompleto flag that
        ' both summary builders read, and written to the INI file under Conexao Banco de Dados.
        If BtnLogCompleto.Checked = True Then
            BtnLogCompleto.Checked = False
        Else
            BtnLogCompleto.Checked = True
        End If

        LogCompleto = BtnLogCompleto.Checked
        WriteIni(ArquivoINI, "Conexao Banco de Dados", "LogCompleto", LogCompleto)
    End Sub

    Private Sub TxtResumo_TextChanged(sender As Object, e As EventArgs)
        Dim obj As RichTextBox
        obj = CType(sender, RichTextBox)
        ' Each text change or click on the summary box forces its vertical scrollbar on.
        obj.ScrollBars = RichTextBoxScrollBars.ForcedVertical
    End Sub

    Private Sub TxtResumo_MouseClick(sender As Object, e As MouseEventArgs)
        Dim obj As RichTextBox
        obj = CType(sender, RichTextBox)
        obj.ScrollBars = RichTextBoxScrollBars.ForcedVertical
    End Sub

    Private Sub TxtBancoDaConexao_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Relists using the current BancoConexao rather than the selected item, wrapped in the
        ' one-element array that ListarTabelas expects.
        Dim aBanco As String() = {BancoConexao}
        ListarTabelas(aBanco)
    End Sub

    Private Sub ListarTabelas_Click(sender As Object, e As EventArgs)
        Dim objTiposBanco As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        ' Only one database item stays checked: all items are cleared and then the clicked one is
        ' set. The item's Name is used as the database name.
        For Each controle As ToolStripMenuItem In BtnBancos.DropDownItems
            controle.Checked = False
        Next

        objTiposBanco.Checked = True
        Dim aBanco As String() = {objTiposBanco.Name}

        BancoConexao = objTiposBanco.Name
        ' The INI key is written before ListarTabelas runs, and ListarTabelas reads it back, so it
        ' finds this choice as a non-empty value.
        WriteIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", BancoConexao)

        ListarTabelas(aBanco)
    End Sub

    Private Sub ListarTabelas(Banco As String())

        If IsNothing(Banco) Then Exit Sub

        ' Only the first element of the array is used.
        Dim objBanco As String = Banco(0)
        BtnBancos.Visible = True

        ' An empty INI entry uses the argument. Otherwise, a True lDentroSistema uses the argument
        ' and a False one uses the INI value. For example, an INI holding vendas, a False
        ' lDentroSistema and an argument of estoque give BancoConexao = vendas. Only the last two
        ' branches update the text and Tag of BtnBancos.
        Dim valorBancoBase As String = ReadIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", "")
        If valorBancoBase = "" Then
            BancoConexao = objBanco
        Else
            If lDentroSistema = True Then
                BancoConexao = objBanco
                BtnBancos.Text = objBanco
                BtnBancos.Tag = BancoConexao
            Else
                BancoConexao = ReadIni(ArquivoINI, "Conexao Banco de Dados", "BancoDados", "")
                BtnBancos.Text = BancoConexao
                BtnBancos.Tag = BancoConexao
            End If
        End If

        LblBancoConectado.Text = BancoConexao
        ' The tree is emptied before PerformClick runs the Click handler of BtnAbrirConexaoBanco.
        TvTabelas.Nodes.Clear()

        BtnAbrirConexaoBanco.PerformClick()
    End Sub

    Private Sub LblTipoConexaoConectada_Click(sender As Object, e As EventArgs) Handles LblTipoConexaoConectada.Click
        ' Clicking the connection-type label acts as a click on BtnDataBaseConfig.
        BtnDataBaseConfig.PerformClick()
    End Sub

    Private Sub BtnBancos_ButtonClick(sender As Object, e As EventArgs) Handles BtnBancos.ButtonClick
        Dim objTiposBanco As ToolStripSplitButton = CType(sender, ToolStripSplitButton)
        ' ListarTabelas sets Tag to the current database, so the split button's main part relists
        ' that same database.
        Dim aBanco As String() = {objTiposBanco.Tag}
        ListarTabelas(aBanco)

    End Sub

End Class
