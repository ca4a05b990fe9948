' Creates and seeds the Access tables the program uses, folds older tables into newer ones,
' imports records from another .mdb file, and compacts the database file. Each database routine
' opens its own OleDbConnection, mostly from CONNECTION_STRING, and runs CREATE TABLE or INSERT
' text built by concatenation. Several routines report failures through ErrorLogs.Logerrors plus a
' popup or message box. The CriarTabela routines issue CREATE TABLE first and only then seed
' default rows, so they expect the table not to exist yet. Option Compare Text makes string
' comparisons with = in this file case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports JRO
Imports System.IO
Imports System.Reflection
Imports ListViewPrinter
Imports Tulpep.NotificationWindow
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Partial Module bancodedados

    ''' <summary>
    ''' Adds the clouddriveapp and editorsql rows to grupos where they are missing. Any failure,
    ''' including one on open, is logged, and the routine returns without a popup.
    ''' </summary>
    Public Sub AdicionarGrupos()
        Try

            Dim DB As New OleDbConnection(CONNECTION_STRING)
            Dim CMD As New OleDbCommand With {.Connection = DB, .CommandType = CommandType.Text}
            DB.Open()

            ' Each insert runs only when ExisteTipoGrupo returns False for that tipo. Running this
            ' after CriarTabelaGrupos, which has already seeded clouddriveapp, therefore adds only
            ' editorsql.
            If ExisteTipoGrupo("clouddriveapp") = False Then
                CMD.CommandText =
                               "INSERT INTO grupos (grupoprincipal,tipo,titulo, imagem, imagemitem) values " +
                               "(0,'clouddriveapp','Cloud Drive App','cloud24x24','cloud24x24')"
                ' grupoprincipal 0 places the new group at the top level, the same value
                ' CriarTabelaGrupos uses for its seed row.
                CMD.ExecuteNonQuery()
            End If

            If ExisteTipoGrupo("editorsql") = False Then
                CMD.CommandText =
                               "INSERT INTO grupos (grupoprincipal,tipo,titulo, imagem, imagemitem) values " +
                               "(0,'editorsql','Editor de Banco de Dados (Beta)','editorsql24x24','editorsql24x24')"
                CMD.ExecuteNonQuery()
            End If

            DB.Close()
        Catch ex As Exception
            ' If the first insert has already run when an error occurs, it stays in the table,
            ' because no transaction wraps the two inserts.
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Compacts cBancoDados into cBancoDadosNovo and then puts the compacted file back under the
    ''' original name, confirming the result with a message box.
    ''' </summary>
    Public Sub CompactarBaseDados()
        ' The connection is opened and closed here before any file work begins. An open failure is
        ' not caught here, because it sits outside the Try, so it propagates to the caller.
        Using DB As New OleDbConnection(CONNECTION_STRING)
            Dim CMD As New OleDbCommand With {.Connection = DB, .CommandType = CommandType.Text}
            DB.Open()
            CMD = Nothing
            DB.Close()
        End Using
        ' The source and target strings use the ACE 12.0 provider with the same SenhaBanco
        ' password, so the compacted copy keeps the source's password.
        Dim ConnectionStringAntiga As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" _
                                               & cBancoDados & ";Jet OLEDB:Database Password=" & SenhaBanco & ";"
        Dim ConnectionStringNova As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" _
                                             & cBancoDadosNovo & ";Jet OLEDB:Database Password=" & SenhaBanco & ";"
        Dim JE As New JetEngine
        Try

            ' Compaction writes a separate file, and the original is touched only after it
            ' succeeds. If CompactDatabase throws, the Delete and Move are skipped and cBancoDados
            ' is left as it was.
            JE.CompactDatabase(ConnectionStringAntiga, ConnectionStringNova)
            ' The order is Delete, then Move. If Move fails after Delete, only cBancoDadosNovo
            ' remains on disk, and the catch shows just ex.Message.
            File.Delete(cBancoDados)
            File.Move(cBancoDadosNovo, cBancoDados)
            MsgBox(" Banco de dados foi compactado com sucesso.")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same compact-and-replace as CompactarBaseDados, but uses the CONNECTION_STRING
    ''' and CONNECTION_STRING_NOVO pair and has no Try. Any exception goes to the caller.
    ''' </summary>
    Public Sub CompactarBanco(nOp As Integer)
        Dim JE As New JetEngine
        JE.CompactDatabase(CONNECTION_STRING, CONNECTION_STRING_NOVO)
        File.Delete(cBancoDados)
        File.Move(cBancoDadosNovo, cBancoDados)
        ' Only nOp = 1 shows the localized success box. Any other value compacts silently, which
        ' suits calls that happen without user interaction.
        If nOp = 1 Then MsgBox(Idiomas._BancoDadosCompactadoSucesso, MsgBoxStyle.Information, Idiomas._Sucesso)
    End Sub

    ''' <summary>
    ''' Fills the checked list with the names of the user tables EQUIPAMENTOS and GRUPOS, in
    ''' uppercase, in the order the schema rowset returns them.
    ''' </summary>
    Public Sub GetAllTableNames(TablesListBox As System.Windows.Forms.CheckedListBox)
        ' Items cannot be added to a list box while it is bound to a DataSource, so the binding is
        ' cleared first.
        TablesListBox.DataSource = Nothing
        Using DB As New OleDbConnection(CONNECTION_STRING)
            DB.Open()

            Dim dt As DataTable = New DataTable()
            ' The restriction array follows the order catalog, schema, table name, table type. The
            ' value "TABLE" there limits the rowset to user tables, leaving out system tables and
            ' views.
            dt = DB.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables,
                                        New Object() {Nothing, Nothing, Nothing, "TABLE"})

            For i = 0 To dt.Rows.Count - 1
                ' This repeats the type filter already applied by the restriction. Under Option
                ' Compare Text it would also match a lowercase "table".
                If dt.Rows(i)("TABLE_TYPE").ToString() = "TABLE" Then
                    Dim Nome As String = dt.Rows(i)("TABLE_NAME").ToString().ToUpper()

                    ' Any other user table is skipped. For example, a database holding
                    ' equipamentos, grupos and usuarios yields only EQUIPAMENTOS and GRUPOS.
                    If Nome = "EQUIPAMENTOS" Or Nome = "GRUPOS" Then
                        TablesListBox.Items.Add(Nome)
                    End If
                End If
            Next
            DB.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Imports an older .mdb chosen by the user. Rows from its computadores table go into
    ''' computadores here, and rows from its impressoras table go into dispositivos here. Every
    ''' imported row is put in grupo 1.
    ''' </summary>
    Public Sub Transferir()
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.InitialDirectory = "c:\"
        openFileDialog1.Filter = "Ms Access (*.mdb)|*.mdb"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The outer Try exists only for its Finally, whose End terminates the application.
            ' This happens after the success notice and after the error notice alike. If the
            ' dialog is cancelled, the application keeps running.
            Try
                Try
                    ' The source file is opened through the Jet 4.0 provider (Engine Type 5) with
                    ' the same SenhaBanco password as the current database, so a file with a
                    ' different password fails to open and lands in the catch.
                    Dim conn As String =
                        "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & openFileDialog1.FileName &
                        ";Jet OLEDB:Database Password=" & SenhaBanco & ";Jet OLEDB:Engine Type=5"

                    Dim db As New OleDbConnection(conn)
                    Dim sql As String = ""
                    db.Open()
                    sql = "SELECT * FROM computadores ORDER BY 1"
                    Dim Command = New OleDbCommand(sql, db)
                    ' The reader stays open on the source connection while each row is inserted
                    ' through a separate connection to CONNECTION_STRING. A new connection is
                    ' opened and closed for every row.
                    Dim rd = Command.ExecuteReader()

                    While rd.Read()
                        Dim mycommand As New OleDbCommand
                        Dim sqlin As String = ""
                        mycommand.Connection = New OleDbConnection(CONNECTION_STRING)
                        mycommand.CommandType = CommandType.Text
                        mycommand.Connection.Open()

                        ' The column list has 22 names. It is matched by the literal 1 for grupo
                        ' followed by 21 ? placeholders, added one by one below.
                        sqlin = "INSERT INTO computadores " +
                                "(grupo,servidor,portardp,titulo,localizacao,dominio,usuario,senha,salvarsenha,autoconectar,altura,largura,telacheia,areatrabalho,impressoras,discos,dispositivos,portas,smartcards,autentica,audio,cor)" +
                                " VALUES ("

                        sqlin += "  1 ,"

                        ' OleDb binds ? placeholders by position, not by the @ names, so each
                        ' AddWithValue must stay in the same order as the column list. Here the
                        ' source column endereco lands in servidor.
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@endereco", rd("endereco").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@portardp", rd("portardp").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@titulo", rd("titulo").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@localizacao", rd("localizacao").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@dominio", rd("dominio").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@usuario", rd("usuario").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@senha", rd("senha").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@salvarsenha", rd("salvarsenha").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@autoconectar", rd("autoconectar").ToString())
                        sqlin += "  ?,"
                        ' altura, largura, autentica, audio and cor are passed as raw reader
                        ' values so that they keep their numeric type. The other fields go through
                        ' ToString, which turns a DBNull into an empty string.
                        mycommand.Parameters.AddWithValue("@altura", rd("altura"))
                        sqlin += "  ?,"
                        mycommand.Parameters.AddWithValue("@largura", rd("largura"))
                        sqlin += " ?, "
                        mycommand.Parameters.AddWithValue("@telacheia", rd("telacheia").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@areatrabalho", rd("areatrabalho").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@impressoras", rd("impressoras").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@discos", rd("discos").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@dispositivos", rd("dispositivos").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@portas", rd("portas").ToString())
                        sqlin += " ? ,"
                        mycommand.Parameters.AddWithValue("@smartcards", rd("smartcards").ToString())
                        sqlin += "  ?,"
                        mycommand.Parameters.AddWithValue("@autentica", rd("autentica"))
                        sqlin += "  ?,"
                        mycommand.Parameters.AddWithValue("@audio", rd("audio"))
                        sqlin += "  ?"
                        mycommand.Parameters.AddWithValue("@cor", rd("cor"))
                        sqlin += " )"

                        mycommand.CommandText = sqlin
                        ' Any failing row stops the import at that point. Rows already inserted
                        ' stay, and the per-row connection of the failing row is not closed by
                        ' this code.
                        mycommand.ExecuteNonQuery()
                        mycommand.Connection.Close()

                    End While
                    rd.Close()
                    db.Close()

                    Dim db1 As New OleDbConnection(conn)
                    Dim sql1 As String = ""
                    db1.Open()
                    ' A second connection to the same source file reads impressoras after the
                    ' first reader and connection are closed.
                    sql1 = "SELECT * FROM impressoras ORDER BY 1"
                    Dim Command1 = New OleDbCommand(sql1, db1)
                    Dim rd1 = Command1.ExecuteReader()

                    While rd1.Read()
                        Dim mycommand As New OleDbCommand
                        Dim sqlin As String = ""
                        mycommand.Connection = New OleDbConnection(CONNECTION_STRING)
                        mycommand.CommandType = CommandType.Text
                        mycommand.Connection.Open()

                        ' The target is dispositivos. Its five listed columns match the literal
                        ' grupo 1 plus four positional parameters, in the order endereco, titulo,
                        ' localizacao, descricao.
                        sqlin = "INSERT INTO dispositivos " +
                                "(grupo,endereco,titulo,localizacao,descricao)" +
                                " VALUES ("

                        sqlin += "  1 ,"

                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@endereco", rd1("endereco").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@titulo", rd1("titulo").ToString())
                        sqlin += " ?,"
                        mycommand.Parameters.AddWithValue("@localizacao", rd1("localizacao").ToString())
                        sqlin += " ?"
                        mycommand.Parameters.AddWithValue("@descricao", rd1("descricao").ToString())

                        sqlin += " )"

                        mycommand.CommandText = sqlin
                        mycommand.ExecuteNonQuery()
                        mycommand.Connection.Close()

                    End While
                    rd1.Close()
                    db1.Close()

                    ' The success notice appears only after both tables are copied. Right after
                    ' it, the Finally ends the application.
                    TelaAviso(Idiomas._Sucesso, Idiomas._ImportacaoEfetuadaSucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133)
                Catch ex As Exception
                    ErrorLogs.Logerrors(ex)
                    TelaAviso(Idiomas._OcorreuErro, Idiomas._ImpossivelAbrirArquivo & vbNewLine & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
                End Try
            Finally
                End
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False unconditionally and reads no state.
    ''' </summary>
    Public Function Aberto() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Creates equipamentos. If computadores still exists, it then moves the rows of computadores
    ''' and dispositivos into equipamentos and drops both old tables. Any failure in that migration
    ''' ends the application.
    ''' </summary>
    Public Sub CriarTabelaEquipamentos()
        Dim DB As New OleDbConnection(CONNECTION_STRING)
        Dim Sql As String = "CREATE TABLE equipamentos ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "grupo INT, "
        Sql += "titulo VARCHAR(255), "
        Sql += "descricao VARCHAR(255), "
        Sql += "localizacao VARCHAR(255), "
        Sql += "dominio VARCHAR(255), "
        Sql += "usuario VARCHAR(255), "
        Sql += "senha VARCHAR(255), "
        Sql += "tipo VARCHAR(255), "
        Sql += "imagem VARCHAR(255), "
        Sql += "endereco VARCHAR(255), "
        Sql += "portardp VARCHAR(10), "
        Sql += "telnet VARCHAR(1), "
        Sql += "portatelnet VARCHAR(10), "
        Sql += "linhatelnet VARCHAR(255), "
        Sql += "salvarsenha VARCHAR(1), "
        Sql += "autoconectar VARCHAR(1), "
        Sql += "altura INT, "
        Sql += "largura INT, "
        Sql += "autentica INT, "
        Sql += "audio INT, "
        Sql += "cor INT, "
        Sql += "aba INT, "
        Sql += "telacheia VARCHAR (1), "
        Sql += "areatrabalho VARCHAR (1), "
        Sql += "impressoras VARCHAR (1), "
        Sql += "discos VARCHAR (1), "
        Sql += "dispositivos VARCHAR (1), "
        Sql += "portas VARCHAR (1), "
        Sql += "smartcards VARCHAR (1), "
        Sql += "redimensionar VARCHAR (1), "
        ' The doubled quotes inside a VB string produce literal "0" in the SQL, which Access reads
        ' as a text default for these one-character flag columns.
        Sql += "FullRDP VARCHAR (1) DEFAULT ""0"", "
        Sql += "MinhaAreaTrabalho VARCHAR (1) DEFAULT ""0"", "
        Sql += "logincalt VARCHAR (255), "
        ' Both inclusao and alteracao default to NOW() and are NOT NULL, so inserts that omit
        ' them, such as the migration inserts below, still get timestamps.
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL,"
        Sql += "alteracao DATETIME DEFAULT NOW() NOT NULL,"
        ' D_E_L_E_T_ defaults to "N", so every migrated row starts out not deleted. exclusao stays
        ' empty until a row is marked.
        Sql += "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        Sql += "U_S_E_R_ INT ,"
        Sql += "exclusao DATETIME NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        ' If CREATE TABLE fails, for example because equipamentos already exists, the exception
        ' leaves this method before any migration runs.
        DB.Open()
        CMD.ExecuteNonQuery()

        ' Migration is keyed only on computadores existing. The dispositivos step below therefore
        ' also runs only in that case.
        If DoesTableExist("computadores", CONNECTION_STRING) Then

            'Transferir dados da tabela computadores para tabela equipamentos
            Try
                ' The SELECT list matches the 26 target columns by position. tipo is set to
                ' 'computadores', imagem to 'computador_conectado.png', portardp to an empty
                ' string, and logincalt to 'Administrador' for every row, while servidor feeds
                ' endereco.
                Dim sqlUpdateEquipamentos As String =
                        "INSERT INTO equipamentos (grupo,tipo,imagem,endereco,portardp,titulo,localizacao,dominio,usuario,senha,salvarsenha,autoconectar,altura,largura,autentica,audio,cor,aba,telacheia,areatrabalho,impressoras,discos,dispositivos,portas,smartcards,logincalt ) " _
                        & "SELECT computadores.grupo, 'computadores' AS Expr1, 'computador_conectado.png' AS Expr2, computadores.servidor, '', computadores.titulo, computadores.localizacao, computadores.dominio, computadores.usuario, computadores.senha, computadores.salvarsenha, computadores.autoconectar, computadores.altura, computadores.largura, computadores.autentica, computadores.audio, computadores.cor, computadores.aba, computadores.telacheia, computadores.areatrabalho, computadores.impressoras, computadores.discos, computadores.dispositivos, computadores.portas, computadores.smartcards, 'Administrador' AS Expr3 FROM computadores"

                CMD.CommandText = sqlUpdateEquipamentos
                CMD.ExecuteNonQuery()
                'Apagando tabela antiga
                CMD.CommandText = "DROP TABLE computadores"
                ' computadores is dropped before dispositivos is read. If the dispositivos step
                ' then fails, the catch below finds no computadores, so equipamentos is kept with
                ' only the computer rows.
                CMD.ExecuteNonQuery()

                'Transferir dados da tabela dispositivos para tabela equipamentos
                Dim sqlUpdate As String = "INSERT INTO equipamentos ( grupo, tipo, imagem, endereco, titulo, localizacao, descricao, logincalt ) " _
                                          & "SELECT grupo, tipo, imagem, endereco, titulo, localizacao, descricao, 'Administrador' AS logincalt FROM dispositivos"

                ' The dispositivos rows keep their own tipo and imagem, and they get logincalt
                ' 'Administrador'.
                CMD.CommandText = sqlUpdate
                CMD.ExecuteNonQuery()
                CMD.CommandText = "DROP TABLE dispositivos"
                CMD.ExecuteNonQuery()
            Catch ex As Exception
                ' After the log and the notice, the rollback check below decides whether
                ' equipamentos is dropped. End then stops the application either way.
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message & vbNewLine & "Contacte o desenvolvedor!", False, True, "Ok", My.Resources.erro, 314, 133)
                ' While computadores still exists, dropping equipamentos removes the half-filled
                ' table, so a later CREATE TABLE equipamentos does not fail on an existing table.
                ' End then terminates the application.
                If DoesTableExist("computadores", CONNECTION_STRING) Then
                    CMD.CommandText = "DROP TABLE equipamentos"
                    CMD.ExecuteNonQuery()
                End If
                End
            End Try

        End If
        ' This close is reached only when no exception occurred. An exception in CREATE TABLE or
        ' the migration leaves DB open as the method exits or the application ends.
        DB.Close()
    End Sub

    ''' <summary>
    ''' Creates the dispositivos table, with its inclusao column defaulting to NOW(). There is no
    ''' Try, so a failure such as an existing table propagates to the caller, and the connection is
    ''' not closed by this method.
    ''' </summary>
    Public Sub CriarTabelaDispositivos()
        Dim DB As New OleDbConnection(CONNECTION_STRING)

        Dim Sql As String = "CREATE TABLE dispositivos ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "grupo INT, "
        Sql += "tipo VARCHAR(255), "
        Sql += "imagem VARCHAR(255), "
        Sql += "endereco VARCHAR(255), "
        Sql += "titulo VARCHAR(255), "
        Sql += "localizacao VARCHAR(255), "
        Sql += "descricao VARCHAR(255), "
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        CMD.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Creates usuarios and seeds one administrator row. A failing CREATE propagates, while a
    ''' failing seed insert is logged and shown in a popup.
    ''' </summary>
    Public Sub CriarTabelaUsuarios()
        Dim DB As New OleDbConnection(CONNECTION_STRING)

        Dim Sql As String = "CREATE TABLE usuarios ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "usuario VARCHAR(255), "
        Sql += "senha VARCHAR(255), "
        Sql += "nome VARCHAR(255), "
        Sql += "email VARCHAR(255), "
        Sql += "telefone VARCHAR(255), "
        Sql += "CPFCNPJ VARCHAR(255), "
        Sql += "CriarSenha VARCHAR(1), "
        Sql += "Bloqueado VARCHAR(1), "
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        CMD.ExecuteNonQuery()
        DB.Close()

        Dim DBusuario As New OleDbConnection(CONNECTION_STRING)
        Try
            Dim CMDusuario As New OleDbCommand With {.Connection = DBusuario, .CommandType = CommandType.Text}
            DBusuario.Open()

            ' usuario and senha both receive Encriptacao.EncryptData("admin"), concatenated into
            ' the SQL text inside quotes. nome is 'Administrador', CriarSenha is an empty string
            ' and Bloqueado is 'N', so the account starts unblocked.
            CMDusuario.CommandText =
                    "INSERT INTO usuarios (usuario,senha,nome,email,telefone,CPFCNPJ,CriarSenha,Bloqueado) values " & vbCrLf &
                    "                                                        ('" & Encriptacao.EncryptData("admin") &
                    "','" & Encriptacao.EncryptData("admin") & "','Administrador','','','','','N')"

            CMDusuario.ExecuteNonQuery()

            DBusuario.Close()
        Catch ex As Exception
            ' Closing here as well as in the Try keeps the seed connection from staying open when
            ' the insert fails.
            DBusuario.Close()
            ErrorLogs.Logerrors(ex)
            PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"),
                      Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try

    End Sub

    ''' <summary>
    ''' Creates grupos and seeds the top-level clouddriveapp group. A failing CREATE propagates,
    ''' while a failing seed is logged and shown in a popup.
    ''' </summary>
    Public Sub CriarTabelaGrupos()
        Dim DB As New OleDbConnection(CONNECTION_STRING)
        Dim Sql As String = "CREATE TABLE grupos ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "grupoprincipal INTEGER, "
        Sql += "tipo VARCHAR(255), "
        Sql += "titulo VARCHAR(255), "
        Sql += "imagem VARCHAR(255), "
        Sql += "imagemitem VARCHAR(255), "
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL,"
        ' Like equipamentos, grupos carries the D_E_L_E_T_, U_S_E_R_ and exclusao columns, with
        ' D_E_L_E_T_ defaulting to "N".
        Sql += "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        Sql += "U_S_E_R_ INT ,"
        Sql += "exclusao DATETIME NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        CMD.ExecuteNonQuery()
        ' The seed goes through a second connection while DB is still open. Neither DB here nor
        ' DB1 on a failed insert is closed by this method.
        Try
            Dim DB1 As New OleDbConnection(CONNECTION_STRING)
            Dim CMD1 As New OleDbCommand With {.Connection = DB1, .CommandType = CommandType.Text}
            DB1.Open()

            CMD1.CommandText =
                    "INSERT INTO grupos (grupoprincipal,tipo,titulo, imagem, imagemitem) values " +
                    "(0,'clouddriveapp','Cloud Drive App','cloud24x24','cloud24x24')"

            CMD1.ExecuteNonQuery()

            DB1.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"),
                      Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Creates configuracoes with defaults for every setting and inserts one row holding the
    ''' initial paths, language and window size.
    ''' </summary>
    Public Sub CriarTabelaConfiguracoes()
        Dim DB As New OleDbConnection(CONNECTION_STRING)
        Dim Sql As String = "CREATE TABLE configuracoes ("
        Sql += "ID AUTOINCREMENT PRIMARY KEY,  "
        Sql += "PastaBackup VARCHAR(255), "
        Sql += "PastaExportar VARCHAR(255), "
        Sql += "PastaImagens VARCHAR(255), "
        Sql += "BackupOnline VARCHAR(1) DEFAULT ""0"", "
        Sql += "FecharGuiaBotaoMeio VARCHAR(1) DEFAULT ""0"", "
        Sql += "Finalizar VARCHAR(1) DEFAULT ""0"", "
        Sql += "Historico VARCHAR(1) DEFAULT ""0"", "
        Sql += "MinimizaLista VARCHAR(1) DEFAULT ""0"", "
        Sql += "Minimizar VARCHAR(1) DEFAULT ""0"", "
        Sql += "MostrarEnderecoGuia VARCHAR(1) DEFAULT ""0"", "
        Sql += "MostrarLocalizacaoTitulo VARCHAR(1) DEFAULT ""0"", "
        Sql += "MostrarNovidades VARCHAR(1) DEFAULT ""0"", "
        Sql += "IdiomaPadrao VARCHAR(255), "
        Sql += "SiglaIdioma VARCHAR(20), "
        Sql += "TituloIdioma VARCHAR(50), "
        Sql += "BancoDados VARCHAR(255), "
        Sql += "UrlXmlGrupos VARCHAR(255), "
        Sql += "UrlXmlEquipamentos VARCHAR(255), "
        Sql += "VerificarOnline VARCHAR(1) DEFAULT ""0"", "
        ' Largura 1024, Altura 768 and Estado 2 are table defaults, and the insert below writes
        ' the same values explicitly.
        Sql += "Largura INTEGER Default 1024, "
        Sql += "Altura INTEGER Default 768, "
        Sql += "Estado INTEGER Default 2, "
        Sql += "Formatacao INTEGER Default 0,"
        Sql += "ProgramaTelnet VARCHAR(255), "
        Sql += "TreeViewDock VARCHAR(1) DEFAULT ""L"", "
        Sql += "AtualizarJanelasAtivas VARCHAR(1) DEFAULT ""0"", "
        Sql += "ExecutaConsultaSQL VARCHAR(1) DEFAULT ""1"", "
        Sql += "MostrarPlayer VARCHAR(1) DEFAULT ""0"", "
        Sql += "MostrarAtalhos VARCHAR(1) DEFAULT ""1"", "
        Sql += "MostrarProgramas VARCHAR(1) DEFAULT ""1"", "
        Sql += "MostrarIdioma VARCHAR(1) DEFAULT ""0"", "
        Sql += "DownloadXmlWeb VARCHAR(1) DEFAULT ""0"", "
        Sql += "DestinoXmlWeb VARCHAR(15) DEFAULT ""web"", "
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL)"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        CMD.ExecuteNonQuery()

        ' If the CREATE had failed, its exception would already have left the method, so this
        ' check only guards the insert against a table the CREATE did not produce.
        If DoesTableExist("configuracoes", CONNECTION_STRING) Then
            'Inserir Valores Padroes da Tabela

            Try
                Dim DB1 As New OleDbConnection(CONNECTION_STRING)
                Dim CMD1 As New OleDbCommand With {.Connection = DB1, .CommandType = CommandType.Text}
                DB1.Open()

                ' The insert lists 20 columns. The remaining columns, such as TreeViewDock "L",
                ' ExecutaConsultaSQL "1" and DestinoXmlWeb "web", take their table defaults.
                Sql = "INSERT INTO configuracoes ("
                Sql += " PastaBackup, "
                Sql += " PastaExportar , "
                Sql += " PastaImagens , "
                Sql += " BackupOnline , "
                Sql += " FecharGuiaBotaoMeio , "
                Sql += " Finalizar , "
                Sql += " Historico , "
                Sql += " MinimizaLista , "
                Sql += " Minimizar , "
                Sql += " MostrarEnderecoGuia , "
                Sql += " MostrarLocalizacaoTitulo , "
                Sql += " MostrarNovidades , "
                Sql += " IdiomaPadrao , "
                Sql += " SiglaIdioma , "
                Sql += " TituloIdioma , "
                Sql += " VerificarOnline , "
                Sql += " Largura , "
                Sql += " Altura , "
                Sql += " Estado , "
                Sql += " ProgramaTelnet"
                Sql += " ) VALUES ("
                Sql += " '',"
                Sql += " '',"
                ' The three ? placeholders are bound by position in this order: PastaImagens,
                ' IdiomaPadrao and ProgramaTelnet. Each AddWithValue sits right after its own
                ' placeholder to keep that order.
                Sql += " ?,"
                CMD1.Parameters.AddWithValue("@PastaImagens", Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
                ' These nine '0' values fill BackupOnline through MostrarNovidades in column
                ' order.
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " '0',"
                Sql += " ?,"
                ' The default language file and the telnet program are paths under the
                ' application's startup folder, so they move with the install location.
                CMD1.Parameters.AddWithValue("@IdiomaPadrao", Application.StartupPath & "\idiomas\portugues-brasil.xml")
                Sql += " 'PT-BR',"
                Sql += " 'Portugues Brasil',"
                Sql += " '0',"
                Sql += " 1024,"
                Sql += " 768,"
                Sql += " 2,"
                Sql += " ?"
                CMD1.Parameters.AddWithValue("@ProgramaTelnet", Application.StartupPath & "\telnet.exe")
                Sql += ")"

                CMD1.CommandText = Sql
                CMD1.ExecuteNonQuery()

                DB1.Close()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"),
                          Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Creates nuvem and inserts six rows with fixed ids 1 to 6, each carrying only a titulo.
    ''' usuario, senha, chave and RecoveryKey stay empty until filled later.
    ''' </summary>
    Public Sub CriarTabelaNuvem()
        Dim DB As New OleDbConnection(CONNECTION_STRING)

        Dim Sql As String = "CREATE TABLE nuvem ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "titulo VARCHAR(255), "
        Sql += "usuario VARCHAR(255), "
        Sql += "senha VARCHAR(255), "
        Sql += "chave VARCHAR(255), "
        Sql += "RecoveryKey VARCHAR(255), "
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        CMD.ExecuteNonQuery()

        If DoesTableExist("nuvem", CONNECTION_STRING) Then
            Dim DB1 As New OleDbConnection(CONNECTION_STRING)
            Dim CMD1 As New OleDbCommand With {.Connection = DB1, .CommandType = CommandType.Text}
            DB1.Open()

            ' Access accepts explicit values for an AUTOINCREMENT column, so each provider row
            ' gets a known id. For example, googledrive is always 3. There is no Try, so a failing
            ' insert leaves the earlier rows in place and propagates.
            Sql = "INSERT INTO nuvem (id,titulo) VALUES (1,'amazondrive')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()

            Sql = "INSERT INTO nuvem (id,titulo) VALUES (2,'gcrdrive')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()

            Sql = "INSERT INTO nuvem (id,titulo) VALUES (3,'googledrive')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()

            Sql = "INSERT INTO nuvem (id,titulo) VALUES (4,'onedrive')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()

            Sql = "INSERT INTO nuvem (id,titulo) VALUES (5,'megadrive')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()

            Sql = "INSERT INTO nuvem (id,titulo) VALUES (6,'dropbox')"
            CMD1.CommandText = Sql
            CMD1.ExecuteNonQuery()
            DB1.Close()
        End If

    End Sub

    ''' <summary>
    ''' Creates favoritos, which links a group (idGrupo and grupoprincipal) to an equipment id. Its
    ''' soft-delete columns match those in grupos and equipamentos, and alteracao and exclusao stay
    ''' empty until set.
    ''' </summary>
    Public Sub CriarTabelaFavoritos()
        Dim DB As New OleDbConnection(CONNECTION_STRING)

        Dim Sql As String = "CREATE TABLE favoritos ("
        Sql += "id AUTOINCREMENT PRIMARY KEY,  "
        Sql += "idGrupo INT, "
        Sql += "grupoprincipal INT, "
        Sql += "idEquipamentos INT, "
        Sql += "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        Sql += "U_S_E_R_ INT ,"
        Sql += "exclusao DATETIME NULL,"
        Sql += "alteracao DATETIME NULL,"
        Sql += "inclusao DATETIME DEFAULT NOW() NOT NULL"
        Sql += ")"

        Dim CMD As New OleDbCommand(Sql, DB)
        DB.Open()
        ' No rows are seeded here, and a failing CREATE propagates with the connection left open.
        CMD.ExecuteNonQuery()

    End Sub

End Module
