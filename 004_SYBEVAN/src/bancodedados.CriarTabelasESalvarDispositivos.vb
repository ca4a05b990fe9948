' Creates the Access tables that the program keeps its data in, checks whether a table or column
' exists, and inserts, updates or removes rows in the computadores and equipamentos tables. Every
' routine that touches the database opens its own OleDbConnection and builds its SQL text piece by
' piece. User strings go through Parametro, which attaches them as OleDb parameters and returns a
' "?" placeholder, while Integer values are written straight into the text. OleDb binds these
' parameters by position, so the order of the Parametro calls must match the order of the
' placeholders in the finished statement. The save functions catch their errors, log them through
' ErrorLogs.Logerrors and return False, but a failing CREATE TABLE reaches the caller. Option
' Compare Text makes every string equality test here case-insensitive.
Option Compare Text

Partial Module bancodedados
    Private Function Parametro(ByVal comando As OleDb.OleDbCommand, ByVal valor As String) As String
        comando.Parameters.AddWithValue("@p" & comando.Parameters.Count, If(valor, ""))
        Return "?"
    End Function
    ''' <summary>
    ''' Builds Access DDL for favoritoscloud and runs it once. Nothing catches an error from the
    ''' CREATE TABLE itself, so if the table already exists the exception reaches the caller, and
    ''' DoesTableExist can be used first to avoid that.
    ''' </summary>
    Public Sub CriarTabelaFavoritosCloud()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelafavcloud = "CREATE TABLE favoritoscloud ("
        tabelafavcloud = tabelafavcloud + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelafavcloud = tabelafavcloud + "nome Varchar(255) , "
        tabelafavcloud = tabelafavcloud + "titulo Varchar(255) , "
        ' The doubled quotes put a literal "N" into the DDL, so new rows start with the flag N.
        ' The equipamentos code marks deleted rows by setting the same column to 'S'.
        tabelafavcloud = tabelafavcloud + "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        tabelafavcloud = tabelafavcloud + "U_S_E_R_ INT ,"
        tabelafavcloud = tabelafavcloud + "exclusao DATETIME NULL,"
        tabelafavcloud = tabelafavcloud + "alteracao DATETIME NULL,"
        ' NOW() as the default fills inclusao on insert, so INSERT statements can leave this
        ' column out.
        tabelafavcloud = tabelafavcloud + "inclusao DATETIME DEFAULT NOW() NOT NULL"
        tabelafavcloud = tabelafavcloud + ")"
        Dim cmdtabelafaviscloud As New OleDb.OleDbCommand(tabelafavcloud, conn)
        ' Open sits outside the Try, so if it fails there is nothing to close and the exception
        ' propagates. Once the connection is open, the Finally closes it even when CREATE TABLE
        ' throws.
        conn.Open()
        Try
            cmdtabelafaviscloud.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates conexaosql with the same open-execute-close pattern. Inserts must supply tipo and
    ''' servidor because both are NOT NULL, while autenticacao and previlegio fall back to 0 when
    ''' omitted.
    ''' </summary>
    Public Sub CriarTabelaConexaoSQL()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelasql = "CREATE TABLE conexaosql ("
        tabelasql = tabelasql + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelasql = tabelasql + "tipo Varchar(255) NOT NULL,"
        tabelasql = tabelasql + "servidor Varchar(255) NOT NULL,"
        tabelasql = tabelasql + "autenticacao int DEFAULT 0,"
        tabelasql = tabelasql + "previlegio int DEFAULT 0,"
        tabelasql = tabelasql + "usuario Varchar(255) NULL,"
        tabelasql = tabelasql + "senha Varchar(255) NULL,"
        tabelasql = tabelasql + "bancodados Varchar(255) NULL,"
        tabelasql = tabelasql + "porta INT ,"
        tabelasql = tabelasql + "U_S_E_R_ INT ,"
        tabelasql = tabelasql + "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        tabelasql = tabelasql + "exclusao DATETIME NULL,"
        tabelasql = tabelasql + "alteracao DATETIME NULL,"
        tabelasql = tabelasql + "inclusao DATETIME DEFAULT NOW() NOT NULL"
        tabelasql = tabelasql + ")"
        Dim cmdtabelasql As New OleDb.OleDbCommand(tabelasql, conn)
        conn.Open()
        Try
            cmdtabelasql.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates webdisk. Unlike favoritoscloud and conexaosql, it has exclusao but no alteracao
    ''' column, so any update code aimed at this table cannot set alteracao.
    ''' </summary>
    Public Sub CriarTabelaWebDisk()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelawebdisk = "CREATE TABLE webdisk ("
        tabelawebdisk = tabelawebdisk + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelawebdisk = tabelawebdisk + "grupo INT, "
        tabelawebdisk = tabelawebdisk + "titulo VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "usuario VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "senha VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "dominio VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "diretorio VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "protocolo VARCHAR(255), "
        tabelawebdisk = tabelawebdisk + "porta INT, "
        tabelawebdisk = tabelawebdisk + "D_E_L_E_T_ Varchar(1) DEFAULT ""N"","
        tabelawebdisk = tabelawebdisk + "U_S_E_R_ INT ,"
        tabelawebdisk = tabelawebdisk + "exclusao DATETIME NULL,"
        tabelawebdisk = tabelawebdisk + "inclusao DATETIME DEFAULT NOW() NOT NULL"
        tabelawebdisk = tabelawebdisk + ")"
        Dim cmdtabelawebdisk As New OleDb.OleDbCommand(tabelawebdisk, conn)
        conn.Open()
        Try
            cmdtabelawebdisk.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Creates programas, which has only the title, program and parameter columns plus inclusao. It
    ''' has no D_E_L_E_T_ or U_S_E_R_ columns, so soft deletion by flag does not apply to it.
    ''' </summary>
    Public Sub CriarTabelaProgramas()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelaprogramas = "CREATE TABLE programas ("
        tabelaprogramas = tabelaprogramas + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelaprogramas = tabelaprogramas + "titulo VARCHAR(255), "
        tabelaprogramas = tabelaprogramas + "programa VARCHAR(255), "
        tabelaprogramas = tabelaprogramas + "parametros VARCHAR(255), "
        tabelaprogramas = tabelaprogramas + "inclusao DATETIME DEFAULT NOW() NOT NULL"
        tabelaprogramas = tabelaprogramas + ")"
        Dim cmdtabelaprogramas As New System.Data.OleDb.OleDbCommand(tabelaprogramas, conn)
        conn.Open()
        Try
            cmdtabelaprogramas.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
        ' After the table is created, a second connection is opened and closed. Unlike a failing
        ' CREATE TABLE, a failure here does not propagate: it is logged and shown in a popup whose
        ' title is read from the language XML and whose body carries the exception message.
        Try
            Dim conectarBD As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim cmdconectarBD As New OleDb.OleDbCommand
            cmdconectarBD.Connection = conectarBD
            cmdconectarBD.CommandType = CommandType.Text
            conectarBD.Open()
            conectarBD.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
    End Sub
    ''' <summary>
    ''' Creates logacessos with the same pattern, followed by the same logged and popup-reported
    ''' open and close of a second connection. Like programas, it has no soft-delete or user
    ''' columns.
    ''' </summary>
    Public Sub CriarTabelaLogAcessos()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelalogacessos = "CREATE TABLE logacessos ("
        tabelalogacessos = tabelalogacessos + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelalogacessos = tabelalogacessos + "usuario VARCHAR(255), "
        tabelalogacessos = tabelalogacessos + "historico VARCHAR(255), "
        tabelalogacessos = tabelalogacessos + "endereco VARCHAR(255), "
        tabelalogacessos = tabelalogacessos + "titulo VARCHAR(255), "
        tabelalogacessos = tabelalogacessos + "localizacao VARCHAR(255), "
        tabelalogacessos = tabelalogacessos + "inclusao DATETIME DEFAULT NOW() NOT NULL"
        tabelalogacessos = tabelalogacessos + ")"
        Dim cmdtabelaalogacessos As New OleDb.OleDbCommand(tabelalogacessos, conn)
        conn.Open()
        Try
            cmdtabelaalogacessos.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
        ' Errors in this block are caught, logged and shown, so the method returns normally. Only
        ' an error from the CREATE TABLE above reaches the caller.
        Try
            Dim conectarBD As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim cmdconectarBD As New OleDb.OleDbCommand
            cmdconectarBD.Connection = conectarBD
            cmdconectarBD.CommandType = CommandType.Text
            conectarBD.Open()
            conectarBD.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
    End Sub
    ''' <summary>
    ''' Creates ultimasconexoes. Its inclusao column is NOT NULL but, unlike the other tables, has
    ''' no NOW() default, so every insert must provide the timestamp explicitly.
    ''' </summary>
    Public Sub CriarTabelaUltimasConexoes()
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim tabelaultimasconexoes = "CREATE TABLE ultimasconexoes ("
        tabelaultimasconexoes = tabelaultimasconexoes + "id AUTOINCREMENT PRIMARY KEY,  "
        tabelaultimasconexoes = tabelaultimasconexoes + "idconexao VARCHAR(255), "
        tabelaultimasconexoes = tabelaultimasconexoes + "inclusao DATETIME NOT NULL"
        tabelaultimasconexoes = tabelaultimasconexoes + ")"
        Dim cmdtabelaultimasconexoes As New OleDb.OleDbCommand(tabelaultimasconexoes, conn)
        conn.Open()
        Try
            cmdtabelaultimasconexoes.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
        Try
            Dim conectarBD As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim cmdconectarBD As New OleDb.OleDbCommand
            cmdconectarBD.Connection = conectarBD
            cmdconectarBD.CommandType = CommandType.Text
            conectarBD.Open()
            conectarBD.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
    End Sub
    ''' <summary>
    ''' Uses the connection string passed in, not CONNECTION_STRING. It asks the OLE DB "Tables"
    ''' schema for the given name, and the result is True when at least one row comes back.
    ''' </summary>
    Public Function DoesTableExist(ByVal tblName As String, ByVal cnnStr As String) As Boolean
        Dim result As Boolean
        Dim cnn As OleDb.OleDbConnection = New OleDb.OleDbConnection(cnnStr)
        cnn.Open()
        Dim schema As DataTable
        ' The restriction array follows the OLE DB order of catalog, schema, table name and table
        ' type, so only the third slot filters, by table name.
        schema = cnn.GetSchema("Tables", New String() {Nothing, Nothing, tblName, Nothing})
        If schema.Rows.Count = 0 Then
            result = False
        Else
            result = True
        End If
        ' The schema table and the connection are disposed before returning, so a caller can check
        ' many tables in a row without leaving connections open.
        schema.Dispose()
        cnn.Close()
        cnn.Dispose()
        Return result
    End Function
    ''' <summary>
    ''' Finds out whether a column exists by reading the column layout of a one-row query, instead
    ''' of querying the schema. The table name is joined into the SQL text as given, so it must be a
    ''' plain Access table name.
    ''' </summary>
    Public Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String, ByVal cnnStr As String) As Boolean
        Dim result As Boolean
        Dim cnn As OleDb.OleDbConnection = New OleDb.OleDbConnection(cnnStr)
        cnn.Open()
        Dim schema As DataTable = New DataTable()
        Dim sql As String = "Select TOP 1 * from " & tblName
        Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(sql, cnn)
        Try
            ' Fill builds the DataTable's columns from the result even when the table has no rows,
            ' so an empty table still reports its columns correctly.
            da.Fill(schema)
        Catch
            cnn.Close()
            cnn.Dispose()
            Throw
        End Try
        ' IndexOf returns -1 when no column with that name is in the result, which maps to False.
        Dim colIndex As Integer = schema.Columns.IndexOf(fldName)
        If colIndex = -1 Then
            result = False
        Else
            result = True
        End If
        schema.Dispose()
        cnn.Close()
        cnn.Dispose()
        Return result
    End Function
    ''' <summary>
    ''' Inserts, updates or permanently deletes a row in computadores, chosen by Acao. On success it
    ''' closes the connection, shows a success dialog with the matching language message and returns
    ''' True. On any error it logs the exception, shows an error popup and returns False.
    ''' </summary>
    Public Function SalvarComputador(ByVal grupo As Integer, ByVal tipo As String, ByVal servidor As String, ByVal portardp As String, ByVal titulo As String, ByVal localizacao As String, ByVal dominio As String, ByVal usuario As String, ByVal senha As String, ByVal salvarsenha As String, ByVal autoconectar As String,
                         ByVal altura As Integer, ByVal largura As Integer, ByVal telacheia As String, ByVal areatrabalho As String, ByVal impressoras As String, ByVal discos As String, ByVal dispositivos As String, ByVal portas As String, ByVal smartcards As String, ByVal autentica As Integer, ByVal audio As Integer,
                         ByVal cor As Integer, ByVal portatelnet As String, ByVal Acao As String, Optional ByVal ID As Integer = 0) As Boolean
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim cmdsalvar As New OleDb.OleDbCommand
        Dim sql As String = ""
        Dim Retorno As String = ""
        Try
            cmdsalvar.Connection = conn
            cmdsalvar.CommandType = CommandType.Text
            conn.Open()
            ' With Option Compare Text this test is case-insensitive even without ToLower, so
            ' "Novo" and "NOVO" also take the insert branch.
            If Acao.ToLower = "novo" Then
                sql = "INSERT INTO computadores (grupo,tipo,servidor,portardp,titulo,localizacao,dominio,usuario,senha,salvarsenha,autoconectar,altura,largura,telacheia,areatrabalho,impressoras,discos,dispositivos,portas,smartcards,autentica,audio,cor,portatelnet) VALUES ("
                ' Integer arguments are written into the text as digits. For example, grupo 5 and
                ' tipo "RDP" begin the values as "  5 , ?,", with "RDP" bound as @p0, and each
                ' later string takes the next placeholder in order.
                sql = sql & "  " & grupo & " ,"
                sql = sql & " " & Parametro(cmdsalvar, tipo) & ","
                sql = sql & " " & Parametro(cmdsalvar, servidor) & ","
                sql = sql & " " & Parametro(cmdsalvar, portardp) & ","
                sql = sql & " " & Parametro(cmdsalvar, titulo) & ","
                sql = sql & " " & Parametro(cmdsalvar, localizacao) & ","
                sql = sql & " " & Parametro(cmdsalvar, dominio) & ","
                sql = sql & " " & Parametro(cmdsalvar, usuario) & ","
                ' Here senha is stored exactly as passed in, while SalvarEquipamentos encrypts it
                ' first.
                sql = sql & " " & Parametro(cmdsalvar, senha) & ","
                sql = sql & " " & Parametro(cmdsalvar, salvarsenha) & ","
                sql = sql & " " & Parametro(cmdsalvar, autoconectar) & ","
                sql = sql & "  " & altura & ","
                sql = sql & "  " & largura & ","
                sql = sql & " " & Parametro(cmdsalvar, telacheia) & ", "
                sql = sql & " " & Parametro(cmdsalvar, areatrabalho) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, impressoras) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, discos) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, dispositivos) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, portas) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, smartcards) & " ,"
                sql = sql & "  " & autentica & ","
                sql = sql & "  " & audio & ","
                sql = sql & "  " & cor & ","
                sql = sql & " " & Parametro(cmdsalvar, portatelnet)
                sql = sql & " )"
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroInseridoSucesso
            ElseIf Acao.ToLower = "alterar" Then
                ' The SET list orders its columns differently from the INSERT, but the parameters
                ' still line up, because each Parametro call happens at the same moment its own
                ' "?" is added to the text.
                sql = "UPDATE computadores SET "
                sql = sql & " grupo      = " & grupo & ", "
                sql = sql & " tipo       =" & Parametro(cmdsalvar, tipo) & ", "
                sql = sql & " servidor   =" & Parametro(cmdsalvar, servidor) & ", "
                sql = sql & " portardp   =" & Parametro(cmdsalvar, portardp) & ", "
                sql = sql & " titulo     =" & Parametro(cmdsalvar, titulo) & ", "
                sql = sql & " localizacao=" & Parametro(cmdsalvar, localizacao) & ", "
                sql = sql & " dominio    =" & Parametro(cmdsalvar, dominio) & ", "
                sql = sql & " usuario    =" & Parametro(cmdsalvar, usuario) & ", "
                sql = sql & " senha      =" & Parametro(cmdsalvar, senha) & ", "
                sql = sql & " salvarsenha=" & Parametro(cmdsalvar, salvarsenha) & ", "
                sql = sql & " autoconectar=" & Parametro(cmdsalvar, autoconectar) & ", "
                sql = sql & " largura    = " & largura & ", "
                sql = sql & " altura     = " & altura & ", "
                sql = sql & " areatrabalho=" & Parametro(cmdsalvar, areatrabalho) & ", "
                sql = sql & " impressoras=" & Parametro(cmdsalvar, impressoras) & ", "
                sql = sql & " discos     =" & Parametro(cmdsalvar, discos) & ", "
                sql = sql & " dispositivos=" & Parametro(cmdsalvar, dispositivos) & ", "
                sql = sql & " portas     =" & Parametro(cmdsalvar, portas) & ", "
                sql = sql & " smartcards =" & Parametro(cmdsalvar, smartcards) & ", "
                sql = sql & " autentica = " & autentica & ", "
                sql = sql & " audio = " & audio & ", "
                sql = sql & " cor = " & cor & ", "
                sql = sql & " portatelnet = " & Parametro(cmdsalvar, portatelnet) & ", "
                ' ID is joined in as digits. With the default ID of 0, this WHERE only affects a
                ' row whose id is 0.
                sql = sql & " telacheia  =" & Parametro(cmdsalvar, telacheia) & " WHERE id =" & ID
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroAlteradoSucesso
            ElseIf Acao.ToLower = "excluir" Then
                ' Unlike equipamentos, computadores rows are removed physically, not flagged with
                ' D_E_L_E_T_.
                cmdsalvar.CommandText = "DELETE FROM computadores WHERE id =" & ID
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroExcluidoSucesso
            End If
            conn.Close()
            ' The dialog is shown only after the connection is closed, so the database is not held
            ' open while the user reads the message.
            TelaAviso(Idiomas._Sucesso, Retorno, False, True, "Ok", My.Resources.confirmar64x64, 314, 133)
            Return True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            conn.Close()
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Inserts, updates or soft-deletes a row in equipamentos. Its Optional defaults allow short
    ''' calls that give only grupo, tipo, imagem and endereco. Every branch records IdUsuarioLogado
    ''' in U_S_E_R_. It shows no dialog: errors are only logged, and the caller learns the outcome
    ''' from the returned Boolean.
    ''' </summary>
    Public Function SalvarEquipamentos(ByVal grupo As Integer, ByVal tipo As String, ByVal imagem As String, ByVal endereco As String, Optional ByVal portardp As String = "", Optional ByVal titulo As String = "", Optional ByVal localizacao As String = "", Optional ByVal dominio As String = "", Optional ByVal usuario As String = "", Optional ByVal senha As String = "", Optional ByVal salvarsenha As String = "0", Optional ByVal autoconectar As String = "0", Optional ByVal altura As Integer = 0, Optional ByVal largura As Integer = 0, Optional ByVal telacheia As String = "0", Optional ByVal areatrabalho As String = "0", Optional ByVal impressoras As String = "", Optional ByVal discos As String = "", Optional ByVal dispositivos As String = "", Optional ByVal portas As String = "", Optional ByVal smartcards As String = "", Optional ByVal autentica As Integer = 2, Optional ByVal audio As Integer = 1, Optional ByVal cor As Integer = 32, Optional ByVal portatelnet As String = "", Optional ByVal linhatelnet As String = "", Optional ByVal telnet As String = "N", Optional ByVal descricao As String = "", Optional ByVal redimensionar As String = "", Optional ByVal FullRDP As String = "", Optional ByVal MinhaAreaTrabalho As String = "", Optional ByVal Acao As String = "novo", Optional ByVal ID As Integer = 0) As Boolean
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim cmdsalvar As New OleDb.OleDbCommand
        Dim sql As String = ""
        Dim Retorno As String = ""
        Try
            cmdsalvar.Connection = conn
            cmdsalvar.CommandType = CommandType.Text
            conn.Open()
            If Acao.ToLower = "novo" Then
                ' With ID 0 the id column is left out and AUTOINCREMENT assigns it. Any other ID
                ' with "novo" writes that exact id value into the new row.
                If ID = 0 Then
                    sql = "INSERT INTO equipamentos (grupo,tipo,imagem,endereco,portardp,titulo,localizacao,dominio,usuario,senha,salvarsenha,autoconectar,altura,largura,telacheia,areatrabalho,impressoras,discos,dispositivos,portas,smartcards,autentica,audio,cor,portatelnet,linhatelnet,telnet,descricao,redimensionar,FullRDP,MinhaAreaTrabalho,U_S_E_R_) VALUES ("
                    sql = sql & "  " & grupo & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, tipo) & ","
                    sql = sql & " " & Parametro(cmdsalvar, imagem) & ","
                    sql = sql & " " & Parametro(cmdsalvar, endereco) & ","
                    sql = sql & " " & Parametro(cmdsalvar, portardp) & ","
                    sql = sql & " " & Parametro(cmdsalvar, titulo) & ","
                    sql = sql & " " & Parametro(cmdsalvar, localizacao) & ","
                    sql = sql & " " & Parametro(cmdsalvar, dominio) & ","
                    sql = sql & " " & Parametro(cmdsalvar, usuario) & ","
                    ' The password goes through Encriptacao.EncryptData before it is bound, so the
                    ' column holds the encrypted form. The update branch does the same, so both
                    ' paths store it alike.
                    sql = sql & " " & Parametro(cmdsalvar, Encriptacao.EncryptData(senha)) & ","
                    sql = sql & " " & Parametro(cmdsalvar, salvarsenha) & ","
                    sql = sql & " " & Parametro(cmdsalvar, autoconectar) & ","
                    sql = sql & "  " & altura & ","
                    sql = sql & "  " & largura & ","
                    sql = sql & " " & Parametro(cmdsalvar, telacheia) & ", "
                    sql = sql & " " & Parametro(cmdsalvar, areatrabalho) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, impressoras) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, discos) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, dispositivos) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, portas) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, smartcards) & " ,"
                    sql = sql & "  " & autentica & ","
                    sql = sql & "  " & audio & ","
                    sql = sql & "  " & cor & ","
                    sql = sql & " " & Parametro(cmdsalvar, portatelnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, linhatelnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, telnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, descricao) & ","
                    sql = sql & " " & Parametro(cmdsalvar, redimensionar) & ","
                    sql = sql & " " & Parametro(cmdsalvar, FullRDP) & ","
                    sql = sql & " " & Parametro(cmdsalvar, MinhaAreaTrabalho) & ","
                    ' The logged-in user's id is joined in as a number, which links the row to the
                    ' user who created it.
                    sql = sql & "  " & IdUsuarioLogado & " "
                    sql = sql & " )"
                Else
                    sql = "INSERT INTO equipamentos (id,grupo,tipo,imagem,endereco,portardp,titulo,localizacao,dominio,usuario,senha,salvarsenha,autoconectar,altura,largura,telacheia,areatrabalho,impressoras,discos,dispositivos,portas,smartcards,autentica,audio,cor,portatelnet,linhatelnet,telnet,descricao,redimensionar,FullRDP,MinhaAreaTrabalho,U_S_E_R_) VALUES ("
                    sql = sql & "  " & ID & " ,"
                    sql = sql & "  " & grupo & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, tipo) & ","
                    sql = sql & " " & Parametro(cmdsalvar, imagem) & ","
                    sql = sql & " " & Parametro(cmdsalvar, endereco) & ","
                    sql = sql & " " & Parametro(cmdsalvar, portardp) & ","
                    sql = sql & " " & Parametro(cmdsalvar, titulo) & ","
                    sql = sql & " " & Parametro(cmdsalvar, localizacao) & ","
                    sql = sql & " " & Parametro(cmdsalvar, dominio) & ","
                    sql = sql & " " & Parametro(cmdsalvar, usuario) & ","
                    sql = sql & " " & Parametro(cmdsalvar, Encriptacao.EncryptData(senha)) & ","
                    sql = sql & " " & Parametro(cmdsalvar, salvarsenha) & ","
                    sql = sql & " " & Parametro(cmdsalvar, autoconectar) & ","
                    sql = sql & "  " & altura & ","
                    sql = sql & "  " & largura & ","
                    sql = sql & " " & Parametro(cmdsalvar, telacheia) & ", "
                    sql = sql & " " & Parametro(cmdsalvar, areatrabalho) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, impressoras) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, discos) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, dispositivos) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, portas) & " ,"
                    sql = sql & " " & Parametro(cmdsalvar, smartcards) & " ,"
                    sql = sql & "  " & autentica & ","
                    sql = sql & "  " & audio & ","
                    sql = sql & "  " & cor & ","
                    sql = sql & " " & Parametro(cmdsalvar, portatelnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, linhatelnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, telnet) & ","
                    sql = sql & " " & Parametro(cmdsalvar, descricao) & ","
                    sql = sql & " " & Parametro(cmdsalvar, redimensionar) & ","
                    sql = sql & " " & Parametro(cmdsalvar, FullRDP) & ","
                    sql = sql & " " & Parametro(cmdsalvar, MinhaAreaTrabalho) & ","
                    sql = sql & "  " & IdUsuarioLogado & " "
                    sql = sql & " )"
                End If
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroInseridoSucesso
            ElseIf Acao.ToLower = "alterar" Then
                ' The update rewrites every column from the arguments. A call that relies on the
                ' defaults therefore resets fields such as cor to 32 or telnet to "N" on the
                ' existing row.
                sql = "UPDATE equipamentos SET "
                sql = sql & " grupo      = " & grupo & ", "
                sql = sql & " tipo       =" & Parametro(cmdsalvar, tipo) & ", "
                sql = sql & " imagem      =" & Parametro(cmdsalvar, imagem) & ", "
                sql = sql & " endereco   =" & Parametro(cmdsalvar, endereco) & ", "
                sql = sql & " portardp   =" & Parametro(cmdsalvar, portardp) & ", "
                sql = sql & " titulo     =" & Parametro(cmdsalvar, titulo) & ", "
                sql = sql & " localizacao=" & Parametro(cmdsalvar, localizacao) & ", "
                sql = sql & " dominio    =" & Parametro(cmdsalvar, dominio) & ", "
                sql = sql & " usuario    =" & Parametro(cmdsalvar, usuario) & ", "
                sql = sql & " senha      =" & Parametro(cmdsalvar, Encriptacao.EncryptData(senha)) & ", "
                sql = sql & " salvarsenha=" & Parametro(cmdsalvar, salvarsenha) & ", "
                sql = sql & " autoconectar=" & Parametro(cmdsalvar, autoconectar) & ", "
                sql = sql & " largura    = " & largura & ", "
                sql = sql & " altura     = " & altura & ", "
                sql = sql & " areatrabalho=" & Parametro(cmdsalvar, areatrabalho) & ", "
                sql = sql & " impressoras=" & Parametro(cmdsalvar, impressoras) & ", "
                sql = sql & " discos     =" & Parametro(cmdsalvar, discos) & ", "
                sql = sql & " dispositivos=" & Parametro(cmdsalvar, dispositivos) & ", "
                sql = sql & " portas     =" & Parametro(cmdsalvar, portas) & ", "
                sql = sql & " smartcards =" & Parametro(cmdsalvar, smartcards) & ", "
                sql = sql & " autentica = " & autentica & ", "
                sql = sql & " audio = " & audio & ", "
                sql = sql & " cor = " & cor & ", "
                sql = sql & " portatelnet = " & Parametro(cmdsalvar, portatelnet) & ", "
                sql = sql & " linhatelnet = " & Parametro(cmdsalvar, linhatelnet) & ", "
                sql = sql & " telnet = " & Parametro(cmdsalvar, telnet) & ", "
                sql = sql & " descricao = " & Parametro(cmdsalvar, descricao) & ", "
                sql = sql & " redimensionar = " & Parametro(cmdsalvar, redimensionar) & ", "
                sql = sql & " FullRDP = " & Parametro(cmdsalvar, FullRDP) & ", "
                sql = sql & " MinhaAreaTrabalho = " & Parametro(cmdsalvar, MinhaAreaTrabalho) & ", "
                sql = sql & " U_S_E_R_ = " & IdUsuarioLogado & ", "
                sql = sql & " telacheia  =" & Parametro(cmdsalvar, telacheia) & " WHERE id =" & ID
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroAlteradoSucesso
            ElseIf Acao.ToLower = "excluir" Then
                ' A soft delete: the row stays in the table with D_E_L_E_T_ set to 'S', the user
                ' id and an exclusao time. Now() is turned into text by the current culture's date
                ' format and put between quotes, so the database must be able to read that format.
                cmdsalvar.CommandText = "UPDATE equipamentos SET  D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ",  exclusao = '" & Now() & "' WHERE id =" & ID
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroExcluidoSucesso
            End If
            ' When Acao matches none of the three branches, no SQL runs and the function still
            ' reaches this Return True.
            conn.Close()
            Return True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            conn.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves a lightweight device row in equipamentos. Before inserting or updating, it refuses a
    ''' second active row with the same endereco in the same grupo. It returns True after a write,
    ''' and False on a duplicate, on an Acao it does not handle, or on an error, which it logs.
    ''' </summary>
    Public Function SalvarDispositivos(ByVal grupo As Integer, ByVal endereco As String, ByVal titulo As String, ByVal localizacao As String, ByVal descricao As String, ByVal tipo As String, ByVal imagem As String, ByVal Acao As String, Optional ByVal ID As Integer = 0) As Boolean
        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim cmdsalvar As New OleDb.OleDbCommand
        Dim DadosEquipamentos As OleDb.OleDbDataReader
        Dim cmdequipamentos As OleDb.OleDbCommand
        Dim instrucaosql As String = ""
        Dim sql As String = ""
        Dim verificar As Boolean = False
        Dim Retorno As String = ""
        Try
            cmdsalvar.Connection = conn
            cmdsalvar.CommandType = CommandType.Text
            conn.Open()
            ' A separate command keeps the duplicate check's parameter numbering (@p0) apart from
            ' the parameters later added to cmdsalvar.
            cmdequipamentos = New OleDb.OleDbCommand("", conn)
            ' The check looks for active rows (flag 'N') with the same endereco and grupo whose id
            ' differs from ID. For example, if row 7 holds endereco "srv01" in grupo 3, then
            ' "novo" with ID 0 finds it and is refused, while "alterar" with ID 7 skips its own
            ' row and goes ahead.
            instrucaosql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND endereco = " & Parametro(cmdequipamentos, endereco) & " and grupo= " & grupo & " and id <> " & ID
            cmdequipamentos.CommandText = instrucaosql
            DadosEquipamentos = cmdequipamentos.ExecuteReader
            ' Reading every row only sets the flag. Any single match is enough to block the write.
            While DadosEquipamentos.Read()
                verificar = True
            End While
            ' The reader is closed before cmdsalvar runs on the same connection, so the connection
            ' is free for the INSERT or UPDATE.
            DadosEquipamentos.Close()
            ' VB's And evaluates both sides, which is harmless here because both are simple
            ' comparisons. A duplicate makes this branch and the next one fall through to Return
            ' False.
            If Acao.ToLower = "novo" And verificar = False Then
                sql = "INSERT INTO equipamentos (grupo,endereco,titulo,localizacao,tipo,imagem,descricao,U_S_E_R_) VALUES ("
                sql = sql & "  " & grupo & " ,"
                sql = sql & " " & Parametro(cmdsalvar, endereco) & ","
                sql = sql & " " & Parametro(cmdsalvar, titulo) & ","
                sql = sql & " " & Parametro(cmdsalvar, localizacao) & ","
                sql = sql & " " & Parametro(cmdsalvar, tipo) & ","
                sql = sql & " " & Parametro(cmdsalvar, imagem) & " ,"
                sql = sql & " " & Parametro(cmdsalvar, descricao) & ","
                sql = sql & "  " & IdUsuarioLogado & " "
                sql = sql & " )"
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroInseridoSucesso
                Return True
            ElseIf Acao.ToLower = "alterar" And verificar = False Then
                sql = "UPDATE equipamentos SET "
                sql = sql & " grupo      = " & grupo & " ,"
                sql = sql & " endereco   =" & Parametro(cmdsalvar, endereco) & ", "
                sql = sql & " titulo     =" & Parametro(cmdsalvar, titulo) & ", "
                sql = sql & " localizacao=" & Parametro(cmdsalvar, localizacao) & ", "
                sql = sql & " tipo       =" & Parametro(cmdsalvar, tipo) & ", "
                sql = sql & " imagem     =" & Parametro(cmdsalvar, imagem) & ","
                sql = sql & " U_S_E_R_   = " & IdUsuarioLogado & " ,"
                ' Unlike SalvarEquipamentos, this update changes only the device columns and
                ' U_S_E_R_, so the RDP and telnet settings on the row are kept.
                sql = sql & " descricao  =" & Parametro(cmdsalvar, descricao) & " WHERE id =" & ID
                cmdsalvar.CommandText = sql
                cmdsalvar.ExecuteNonQuery()
                Retorno = Idiomas._RegistroAlteradoSucesso
                Return True
            ElseIf Acao.ToLower = "excluir" Then
                cmdsalvar.CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ",  exclusao = '" & Now() & "' WHERE id =" & ID
                Retorno = Idiomas._RegistroExcluidoSucesso
                cmdsalvar.ExecuteNonQuery()
                Return True
            End If
            ' Reached when a duplicate blocked "novo" or "alterar", or when Acao matched no
            ' branch. In either case no write was made.
            Return False
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        Finally
            conn.Close()
        End Try
    End Function
End Module
