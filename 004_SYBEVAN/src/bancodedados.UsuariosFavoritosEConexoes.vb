' Stores and queries user accounts, access logs, recent connections, favourites and saved SQL
' connection settings through OLE DB commands built on CONNECTION_STRING. Each public method opens
' its own connection and usually runs a lookup reader that sets a found flag. It closes that
' reader, then picks an insert, an update or a soft delete (D_E_L_E_T_ set to 'S'). Text values go
' through AdicionarParametro as positional '?' parameters, and Integer values are concatenated
' into the SQL. Rows in favoritos, favoritoscloud and conexaosql are scoped to IdUsuarioLogado
' through U_S_E_R_. Most methods catch errors, log them with ErrorLogs.Logerrors and return False,
' and Option Compare Text makes VB string comparisons such as the Acao checks case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module bancodedados

    ''' <summary>
    ''' OLE DB ignores the '?' name and binds parameters by position, so callers must add values in
    ''' the exact order their placeholders appear in the SQL. A Nothing value is bound as an empty
    ''' string, so a WHERE clause then matches rows holding '' rather than NULL, and an INSERT
    ''' stores ''.
    ''' </summary>
    Private Sub AdicionarParametro(ByVal comando As OleDbCommand, ByVal valor As String)
        comando.Parameters.AddWithValue("?", If(valor, ""))
    End Sub

    ''' <summary>
    ''' Works in two phases on one connection: a lookup chosen by Acao sets encontrou, then a second
    ''' branch on Acao, and for some actions on encontrou, runs one write and returns True. Acao
    ''' novo or alterar with a matching row falls past every ElseIf to the final Else and returns
    ''' False, as does an unrecognised Acao. Exceptions, including a Nothing Acao failing on
    ''' ToLower, are logged and give False.
    ''' </summary>
    Public Function SalvarUsuario(ByVal usuario As String, ByVal senha As String, ByVal nome As String, ByVal email As String,
                                  ByVal telefone As String, ByVal CPFCNPJ As String, ByVal CriarSenha As String, ByVal Bloqueado As String,
                                  ByVal Acao As String, Optional ByVal ID As Integer = 0, Optional ByVal Pergunta As String = "",
                                  Optional ByVal Resposta As String = "", Optional ByVal NovaSenha As String = "") As Boolean

        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False
        Dim mensagemRetorno As String = ""
        Dim nID As Integer = 0

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            Dim cSQL As String = ""
            ' The lookup uses its own command so its parameters never mix with those added to
            ' ComandoConexao for the write.
            Dim oCmd As New OleDbCommand()
            oCmd.Connection = objConexao

            ' This lookup compares the encrypted forms of usuario and senha against the stored
            ' columns.
            If Acao.ToLower = "definirsenha" Then
                cSQL = "Select * FROM usuarios WHERE usuario = ? and senha = ?"
                AdicionarParametro(oCmd, Encriptacao.EncryptData(usuario))
                AdicionarParametro(oCmd, Encriptacao.EncryptData(senha))

            ElseIf Acao.ToLower = "alterarsenhaatual" Then
                ' lcase on the stored answer plus Resposta.ToLower makes the answer match
                ' regardless of case, while pergunta must match exactly.
                cSQL = "Select * FROM usuarios WHERE usuario = ? and senha = ? and pergunta  = ? and lcase(resposta)  = ?"
                AdicionarParametro(oCmd, Encriptacao.EncryptData(usuario))
                AdicionarParametro(oCmd, Encriptacao.EncryptData(senha))
                AdicionarParametro(oCmd, Pergunta)
                AdicionarParametro(oCmd, Resposta.ToLower)
            ElseIf Acao.ToLower = "recuperarsenha" Then
                cSQL = "Select * FROM usuarios WHERE usuario = ? and resposta = ?"
                AdicionarParametro(oCmd, Encriptacao.EncryptData(usuario))
                AdicionarParametro(oCmd, Resposta)
            Else
                ' ID is an Integer, so concatenation adds only digits. Example: ID = 7 gives 'and
                ' id <> 7'. For alterar, passing the row's own id lets it keep its own usuario and
                ' email. For novo, ID defaults to 0, so only a row with id 0 is left out. bloquear
                ' and excluir also reach this branch, but their writes don't depend on its result.
                cSQL = "Select * FROM usuarios WHERE (usuario = ? or email = ?) and id <> " & ID
                ' FrmUsuario passes usuario and email already encrypted, so they are compared as
                ' given. A match can only be found if EncryptData returns the same output for the
                ' same input on every call.
                AdicionarParametro(oCmd, usuario)
                AdicionarParametro(oCmd, email)
            End If

            oCmd.CommandText = cSQL
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()

            ' Any returned row sets encontrou; how many rows matched is not used.
            While dr.Read()
                encontrou = True
            End While
            ' The reader is closed before ComandoConexao runs, because ADO.NET won't run another
            ' command on a connection while a reader is open on it.
            dr.Close()

            ' Insert happens only when no row shares usuario or email. The values are stored
            ' exactly as passed.
            If Acao.ToLower = "novo" And Not encontrou Then
                strSQL = "INSERT INTO usuarios (usuario,senha,nome,email,telefone,CPFCNPJ,CriarSenha,Bloqueado,pergunta,resposta) VALUES ("
                strSQL = strSQL & " ?, ?, ? ,"
                strSQL = strSQL & " ?,"
                strSQL = strSQL & " ?,"
                strSQL = strSQL & " ?,"
                strSQL = strSQL & " ?,"
                strSQL = strSQL & " ? ,"
                strSQL = strSQL & " ? ,"
                strSQL = strSQL & " ?"
                strSQL = strSQL & " )"

                ComandoConexao.CommandText = strSQL
                ' The ten values follow the column list order usuario, senha, nome, email,
                ' telefone, CPFCNPJ, CriarSenha, Bloqueado, pergunta, resposta. Moving one call
                ' shifts every later binding.
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, senha)
                AdicionarParametro(ComandoConexao, nome)
                AdicionarParametro(ComandoConexao, email)
                AdicionarParametro(ComandoConexao, telefone)
                AdicionarParametro(ComandoConexao, CPFCNPJ)
                AdicionarParametro(ComandoConexao, CriarSenha)
                AdicionarParametro(ComandoConexao, Bloqueado)
                AdicionarParametro(ComandoConexao, Pergunta)
                AdicionarParametro(ComandoConexao, Resposta)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroInseridoSucesso

                Return True

            ElseIf Acao.ToLower = "alterar" And Not encontrou Then
                strSQL = "UPDATE usuarios SET "
                strSQL = strSQL & " usuario    = ? ,"
                strSQL = strSQL & " senha      = ?, "
                strSQL = strSQL & " nome       = ?, "
                strSQL = strSQL & " email      = ?, "
                strSQL = strSQL & " telefone   = ?, "
                strSQL = strSQL & " CPFCNPJ    = ?,"
                strSQL = strSQL & " CriarSenha = ?,"
                strSQL = strSQL & " pergunta = ?, "
                strSQL = strSQL & " resposta = ?, "
                ' The WHERE uses the same ID the duplicate check left out, so the update targets
                ' that row.
                strSQL = strSQL & " Bloqueado  = ? WHERE id =" & ID

                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, senha)
                AdicionarParametro(ComandoConexao, nome)
                AdicionarParametro(ComandoConexao, email)
                AdicionarParametro(ComandoConexao, telefone)
                AdicionarParametro(ComandoConexao, CPFCNPJ)
                AdicionarParametro(ComandoConexao, CriarSenha)
                AdicionarParametro(ComandoConexao, Pergunta)
                AdicionarParametro(ComandoConexao, Resposta)
                ' Bloqueado is bound last here because its placeholder follows resposta in the SET
                ' list, unlike the INSERT where it precedes pergunta.
                AdicionarParametro(ComandoConexao, Bloqueado)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                Return True

            ElseIf Acao.ToLower = "definirsenha" Then

                ' This branch does not test encontrou, so the UPDATE runs whatever the lookup
                ' found. Its own WHERE on usuario and senha decides which rows change, and
                ' CriarSenha is set to the literal 'N'.
                strSQL = "UPDATE usuarios SET "
                strSQL = strSQL & " pergunta  = ?,"
                strSQL = strSQL & " resposta  = ?,"
                strSQL = strSQL & " senha  = ?, "
                strSQL = strSQL & " CriarSenha = 'N'"
                strSQL = strSQL & " WHERE usuario = ? "
                strSQL = strSQL & " AND senha = ?"

                ComandoConexao.CommandText = strSQL
                ' Order is pergunta, resposta and NovaSenha for the SET list, then usuario and
                ' senha for the WHERE clause.
                AdicionarParametro(ComandoConexao, Pergunta)
                AdicionarParametro(ComandoConexao, Resposta)
                AdicionarParametro(ComandoConexao, NovaSenha)
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, senha)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                Return True

            ElseIf Acao.ToLower = "alterarsenhaatual" And encontrou Then

                ' Runs only when the lookup matched. The WHERE repeats the lookup's four
                ' conditions, including the lower-cased answer.
                strSQL = "UPDATE usuarios SET "
                strSQL = strSQL & " senha  = ? "
                strSQL = strSQL & " WHERE usuario = ? "
                strSQL = strSQL & " AND senha    = ?"
                strSQL = strSQL & " AND pergunta = ? "
                strSQL = strSQL & " AND lcase(resposta) = ? "

                ComandoConexao.CommandText = strSQL
                ' NovaSenha is encrypted before storage, and usuario and senha are encrypted again
                ' to compare with the stored forms.
                AdicionarParametro(ComandoConexao, Encriptacao.EncryptData(NovaSenha))
                AdicionarParametro(ComandoConexao, Encriptacao.EncryptData(usuario))
                AdicionarParametro(ComandoConexao, Encriptacao.EncryptData(senha))
                AdicionarParametro(ComandoConexao, Pergunta)
                AdicionarParametro(ComandoConexao, Resposta.ToLower)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                Return True

            ElseIf Acao.ToLower = "bloquear" Then
                ' Only Bloqueado of row ID changes; every other column is left as it was.
                strSQL = "UPDATE usuarios SET "
                strSQL = strSQL & " Bloqueado  = ? WHERE id =" & ID

                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, Bloqueado)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                Return True

            ElseIf Acao.ToLower = "recuperarsenha" Then
                ' Not gated by encontrou. The WHERE needs usuario, email, pergunta and resposta to
                ' all match, so when any differs no row changes and True is still returned.
                strSQL = "UPDATE usuarios SET "
                strSQL = strSQL & " senha  = ?"
                strSQL = strSQL & " WHERE usuario = ? "
                strSQL = strSQL & " AND email = ? "
                strSQL = strSQL & " AND pergunta = ? "
                strSQL = strSQL & " AND resposta = ? "

                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, NovaSenha)
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, email)
                AdicionarParametro(ComandoConexao, Pergunta)
                AdicionarParametro(ComandoConexao, Resposta)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                Return True

            ElseIf Acao.ToLower = "excluir" Then

                ' A hard delete of row ID, unlike the soft deletes used for favourites and SQL
                ' connections.
                ComandoConexao.CommandText = "DELETE FROM usuarios WHERE id =" & ID
                mensagemRetorno = _RegistroExcluidoSucesso
                ComandoConexao.ExecuteNonQuery()

                Return True

            Else

                Return False

            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks up rows whose usuario equals the value as passed, without EncryptData. If at least one
    ''' exists, it sets their senha to the encrypted form of a fixed literal. Returns False when no
    ''' row matches or on error.
    ''' </summary>
    Public Function ResetSenhaAdmin(ByVal usuario As String) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False
        Dim mensagemRetorno As String = ""

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            Dim cSQL As String = ""

            cSQL = "Select * FROM usuarios WHERE usuario = ?"

            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, usuario)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()

            While dr.Read()
                encontrou = True
            End While
            dr.Close()

            If encontrou Then
                strSQL = "UPDATE usuarios SET "

                strSQL = strSQL & " senha  = ? "
                strSQL = strSQL & " WHERE usuario = ? "

                ComandoConexao.CommandText = strSQL
                ' The new senha goes through EncryptData, as the passwords written by
                ' alterarsenhaatual do.
                AdicionarParametro(ComandoConexao, Encriptacao.EncryptData("admin"))
                AdicionarParametro(ComandoConexao, usuario)
                ComandoConexao.ExecuteNonQuery()
                mensagemRetorno = _RegistroAlteradoSucesso

                RetornoDef = True

            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try
        Return RetornoDef
    End Function

    ''' <summary>
    ''' Writes one logacessos row per live equipamentos row with the given id, copying its endereco,
    ''' titulo and localizacao. Each row is tagged with historico and Environment.UserName, the name
    ''' of the user logged on to the operating system. Each SalvarAcessos call opens its own
    ''' connection, so it can run while this reader is still open. Errors are logged and shown in a
    ''' popup titled by TraduzirXML.
    ''' </summary>
    Public Sub ReceberDadosAcessos(ByVal IdEquipamento As Integer, historico As String)
        Try
            Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
            Dim cSQL As String = ""

            objConexao.Open()
            cSQL = "Select * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & IdEquipamento
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                SalvarAcessos(Environment.UserName, historico, dr("endereco").ToString, dr("titulo").ToString, dr("localizacao").ToString, "novo")
            End While
            dr.Close()
            objConexao.Close()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try

    End Sub


    ''' <summary>
    ''' Inserts, updates or deletes one logacessos row according to Acao. The branches only prepare
    ''' ComandoConexao; the single ExecuteNonQuery after the If runs it. With any other Acao the
    ''' command text stays empty, so execution throws and the Catch logs it, shows the popup and
    ''' returns False.
    ''' </summary>
    Public Function SalvarAcessos(ByVal usuario As String, ByVal historico As String, ByVal endereco As String,
                                  ByVal titulo As String, ByVal localizacao As String, ByVal Acao As String,
                                  Optional ByVal ID As Integer = 0) As Boolean

        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = "", mensagemretorno As String = ""


        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            If Acao.ToLower = "novo" Then
                strSQL = "INSERT INTO logacessos (usuario ,historico,endereco ,titulo , localizacao ) VALUES (?,?,?,?,?  )"
                ComandoConexao.CommandText = strSQL
                ' Order matches the column list usuario, historico, endereco, titulo, localizacao;
                ' the UPDATE below binds the same order for its SET list.
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, historico)
                AdicionarParametro(ComandoConexao, endereco)
                AdicionarParametro(ComandoConexao, titulo)
                AdicionarParametro(ComandoConexao, localizacao)
                mensagemretorno = _RegistroInseridoSucesso

            ElseIf Acao.ToLower = "alterar" Then
                strSQL = "UPDATE logacessos SET usuario = ?, historico = ?, endereco = ? , titulo = ? , localizacao = ? WHERE id =" & ID
                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, usuario)
                AdicionarParametro(ComandoConexao, historico)
                AdicionarParametro(ComandoConexao, endereco)
                AdicionarParametro(ComandoConexao, titulo)
                AdicionarParametro(ComandoConexao, localizacao)
                mensagemretorno = _RegistroAlteradoSucesso

            ElseIf Acao.ToLower = "excluir" Then

                ' ID defaults to 0, so excluir or alterar called without an ID act on the row with
                ' id 0.
                ComandoConexao.CommandText = "DELETE FROM logacessos WHERE id =" & ID
                mensagemretorno = _RegistroExcluidoSucesso
            End If

            ComandoConexao.ExecuteNonQuery()

            Return True

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Return False
        End Try

    End Function

    Public Sub LimpaConexoesAnteriores()
    End Sub
    ''' <summary>
    ''' Records idConexao in ultimasconexoes once: a lookup sets encontrou, and a row is inserted
    ''' only when none exists. Returns True both when the row was already there and when it was
    ''' inserted, and False only on error, so the result doesn't say which happened.
    ''' </summary>
    Public Function SalvarUltimasConexoes(ByVal idConexao As Integer) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False


        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            'verifica se existe conexões anteriores
            Dim cSQL As String = "Select * FROM ultimasconexoes WHERE idconexao = " & idConexao
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                encontrou = True
                RetornoDef = True
            End While
            dr.Close()
            If Not encontrou Then
                Dim DataAtual As DateTime = DateTime.Now
                ' The date is stored as dd/MM/yyyy text. In a custom .NET format '/' becomes the
                ' current culture's date separator, so the stored text follows that culture, as it
                ' does in the other date literals of this module.
                strSQL = "INSERT INTO ultimasconexoes (idconexao,inclusao) VALUES (" & idConexao & ",'" & DataAtual.ToString("dd/MM/yyyy") & "')"
                ComandoConexao.CommandText = strSQL
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            End If


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' Toggles favourites for a comma-separated list of equipment ids owned by IdUsuarioLogado.
    ''' Example: idEquipamentos = "3,8" gives lista {"3","8"} and marcadores "?,?". The lookup then
    ''' binds the user, then 3 and 8 as integers. Every item must convert with CInt. A blank or
    ''' non-numeric item throws, is logged and gives False, and so does an empty idEquipamentos,
    ''' which Split turns into one empty element.
    ''' </summary>
    Public Function SalvarFavoritos(ByVal idEquipamentos As String, ByVal idGrupo As Integer, ByVal idGrupoPrincipal As Integer) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            Dim lista() As String = Split(idEquipamentos, ",", -1, CompareMethod.Text)
            ' One '?' per id keeps the IN list parameterised; the count must equal the number of
            ' id parameters added after the user.
            Dim marcadores As String = String.Join(",", Enumerable.Repeat("?", lista.Length))
            Dim cSQL As String = "Select * FROM favoritos WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND idEquipamentos IN (" & marcadores & ")"
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            For Each item As String In lista
                ' Ids are bound as Integer after the user value, matching the placeholder order
                ' U_S_E_R_ then the IN list.
                oCmd.Parameters.AddWithValue("?", CInt(item))
            Next
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                encontrou = True
                RetornoDef = True
            End While
            dr.Close()
            Dim DataAtual As DateTime = DateTime.Now

            ' This acts as a toggle. If none of the listed ids is a live favourite for this user,
            ' one row is inserted per id. If any of them is, all listed ids of this user are
            ' soft-deleted together.
            If Not encontrou Then
                ' An Integer loop variable converts each string element implicitly with the same
                ' rules as CInt, so a bad element throws here too.
                For Each linha As Integer In lista
                    ' The converted id, idGrupo and idGrupoPrincipal are Integers concatenated
                    ' into the SQL; only the user is a parameter.
                    strSQL = "INSERT INTO favoritos (idEquipamentos,idGrupo,grupoprincipal,inclusao,U_S_E_R_) VALUES (" & linha & "," & idGrupo & "," & idGrupoPrincipal & ",'" & DataAtual.ToString("dd/MM/yyyy") & "',?)"

                    ComandoConexao.CommandText = strSQL
                    ' ComandoConexao is reused on every pass, so its parameters are cleared first.
                    ' Otherwise the second insert would carry two values for its single
                    ' placeholder.
                    ComandoConexao.Parameters.Clear()
                    AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                    ComandoConexao.ExecuteNonQuery()
                    RetornoDef = True
                Next
            Else
                ' The first '?' sets U_S_E_R_ and the second filters on it; both get the same
                ' user. The ids then fill the IN placeholders built earlier.
                strSQL = "UPDATE favoritos SET alteracao = '" & DataAtual.ToString("dd/MM/yyyy") & "', U_S_E_R_ = ? , D_E_L_E_T_='S' WHERE U_S_E_R_ = ? AND idEquipamentos IN (" & marcadores & ")"

                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                For Each item As String In lista
                    ComandoConexao.Parameters.AddWithValue("?", CInt(item))
                Next
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            End If


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' Adds a cloud favourite by name for IdUsuarioLogado, or soft-deletes it. '#' is stripped from
    ''' Nome, as EhFavoritoCloud does, so both compare the same text. This runs before the Try, so a
    ''' Nothing Nome raises to the caller. With no live match a row is inserted whatever Acao is.
    ''' With a match, Acao 'excluir' (case-insensitive under Option Compare Text) writes exclusao
    ''' and sets D_E_L_E_T_ to 'S'.
    ''' </summary>
    Public Function SalvarFavoritosCloud(ByVal Nome As String, ByVal Titulo As String, Optional ByVal Acao As String = "consultar") As Boolean
        Dim RetornoDef As Boolean = False
        Nome = Nome.Replace("#", "")
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            Dim cSQL As String = "Select * FROM favoritoscloud WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND nome = ?"
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            AdicionarParametro(oCmd, Nome)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                encontrou = True
                RetornoDef = True
            End While
            dr.Close()
            Dim DataAtual As DateTime = DateTime.Now

            If Not encontrou Then
                strSQL = "INSERT INTO favoritoscloud (nome,titulo,inclusao,U_S_E_R_) VALUES (?,?,'" & DataAtual.ToString("dd/MM/yyyy") & "',?)"

                ComandoConexao.CommandText = strSQL
                AdicionarParametro(ComandoConexao, Nome)
                AdicionarParametro(ComandoConexao, Titulo)
                AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            Else
                If Acao = "excluir" Then
                    strSQL = "UPDATE favoritoscloud SET exclusao = '" & DataAtual.ToString("dd/MM/yyyy") & "', U_S_E_R_ = ? , D_E_L_E_T_='S' WHERE U_S_E_R_ = ? AND nome = ?"
                    ' Parameters may be added before CommandText is set; only their order against
                    ' the placeholders counts: the user for SET, then the user and Nome for WHERE.
                    AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                    AdicionarParametro(ComandoConexao, IdUsuarioLogado)
                    AdicionarParametro(ComandoConexao, Nome)

                End If
                ComandoConexao.CommandText = strSQL
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            End If


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' True when IdUsuarioLogado has at least one live favoritos row for equipment ID, the state
    ''' SalvarFavoritos toggles. False when there is none or on error.
    ''' </summary>
    Public Function EhFavorito(ByVal ID As Integer) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""


        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            Dim cSQL As String = "Select * FROM favoritos WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND idEquipamentos = " & ID
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                RetornoDef = True
            End While
            dr.Close()
            objConexao.Close()


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' True when IdUsuarioLogado has a live favoritoscloud row with this name after '#' is
    ''' stripped, matching how SalvarFavoritosCloud stores it. The Replace runs before the Try, so a
    ''' Nothing Nome raises to the caller.
    ''' </summary>
    Public Function EhFavoritoCloud(ByVal Nome As String) As Boolean
        Dim RetornoDef As Boolean = False
        Nome = Nome.Replace("#", "")
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""


        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            Dim cSQL As String = "Select * FROM favoritoscloud WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND nome = ?"
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            AdicionarParametro(oCmd, Nome)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                RetornoDef = True
            End While
            dr.Close()
            objConexao.Close()


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' Reports whether IdUsuarioLogado already has a live conexaosql row equal in every given
    ''' field, skipping row nID so an edit doesn't match itself. Text fields are bound in the order
    ''' tipo, servidor, bancodados, usuario, senha. Autenticacao, porta and previlegio are
    ''' concatenated. Errors are not logged here and give False, the same answer as no match.
    ''' </summary>
    Public Function ExisteConexaoSQL(ByVal cTipo As String, ByVal cServidor As String, ByVal cAutenticacao As Integer,
                                     ByVal cUsuario As String, ByVal cSenha As String, Optional ByVal cBancoDados As String = "",
                                     Optional ByVal nID As Integer = 0, Optional ByVal nPorta As Integer = 0,
                                     Optional ByVal nPrevilegio As Integer = 0) As Boolean

        Dim RetornoDef As Boolean = False

        Try

            Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
            Dim comandoConexao As OleDbCommand = New OleDbCommand
            comandoConexao.Connection = objConexao
            comandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            Dim sSQL As String = ""
            ' Example: cAutenticacao = 1, nPorta = 0, nPrevilegio = 0, nID = 4 gives
            ' 'autenticacao= 1', 'porta = 0', 'previlegio = 0' and 'id <> 4' in the WHERE clause.
            sSQL = "Select * FROM conexaosql 
            WHERE D_E_L_E_T_='N' 
            AND U_S_E_R_    = ? 
            AND tipo        = ? 
            AND servidor    = ? 
            AND autenticacao= " & cAutenticacao & " 
            AND bancodados  = ? 
            AND usuario     = ? 
            AND senha       = ? 
            AND porta       = " & nPorta & "
            AND previlegio  = " & nPrevilegio & "
            AND id <> " & nID


            Dim oCmd As New OleDbCommand(sSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            AdicionarParametro(oCmd, cTipo)
            AdicionarParametro(oCmd, cServidor)
            ' cBancoDados defaults to "", so a call without it matches only rows whose bancodados
            ' is ''.
            AdicionarParametro(oCmd, cBancoDados)
            AdicionarParametro(oCmd, cUsuario)
            AdicionarParametro(oCmd, cSenha)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()


            While dr.Read()
                RetornoDef = True
            End While
            dr.Close()

            Return RetornoDef


        Catch ex As Exception
            Return RetornoDef
        End Try


    End Function

    ''' <summary>
    ''' Inserts or updates a conexaosql row for IdUsuarioLogado after ExisteConexaoSQL, on its own
    ''' connection, checks for an equal live row under another id. Only Acao 'novo' with no such row
    ''' inserts. Every other case, including 'novo' with a duplicate, updates the row whose id is ID
    ''' and sets D_E_L_E_T_ back to 'N'.
    ''' </summary>
    Public Function SalvarConexaoSQL(ByVal Tipo As String, ByVal Servidor As String, ByVal Autenticacao As Integer,
                                     ByVal Usuario As String, ByVal Senha As String, Optional ByVal BancoDados As String = "",
                                     Optional ByVal Acao As String = "novo", Optional ByVal ID As Integer = 0,
                                     Optional ByVal Porta As Integer = 0, Optional ByVal Previlegio As Integer = 0) As Boolean

        ' This check runs before the -1 to 0 mapping below, so it compares Autenticacao and
        ' Previlegio as passed.
        Dim encontrou As Boolean = ExisteConexaoSQL(Tipo, Servidor, Autenticacao, Usuario, Senha, BancoDados, ID, Porta, Previlegio)

        Try


            Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
            Dim comandoConexao As OleDbCommand = New OleDbCommand
            comandoConexao.Connection = objConexao
            comandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            ' A value of -1 is stored as 0 for both fields; IIf returns Object, which is converted
            ' back to Integer on assignment. Example: Autenticacao = -1, Previlegio = 2, Porta = 0
            ' gives VALUES (?,?,0,2,?,?,?,0,?).
            Autenticacao = IIf(Autenticacao = -1, 0, Autenticacao)
            Previlegio = IIf(Previlegio = -1, 0, Previlegio)
            Dim sSQL As String = ""

            If Acao = "novo" AndAlso Not encontrou Then
                sSQL = "INSERT INTO conexaosql (tipo,servidor,autenticacao,previlegio,usuario,senha,bancodados,porta,U_S_E_R_) VALUES (?,?," & Autenticacao & "," & Previlegio & ",?,?,?," & Porta & ",?)"

                comandoConexao.CommandText = sSQL
                ' Once the concatenated integers are skipped, the remaining placeholders take
                ' tipo, servidor, usuario, senha, bancodados and the user in this order; the
                ' UPDATE below keeps the same order.
                AdicionarParametro(comandoConexao, Tipo)
                AdicionarParametro(comandoConexao, Servidor)
                AdicionarParametro(comandoConexao, Usuario)
                AdicionarParametro(comandoConexao, Senha)
                AdicionarParametro(comandoConexao, BancoDados)
                AdicionarParametro(comandoConexao, IdUsuarioLogado)
                comandoConexao.ExecuteNonQuery()
                Return True

            Else
                sSQL = "UPDATE conexaosql SET tipo = ?, 
                servidor = ?, 
                autenticacao = " & Autenticacao & ", 
                previlegio = " & Previlegio & ", 
                usuario = ?, 
                senha = ?, 
                bancodados = ?, 
                porta = " & Porta & ", 
                U_S_E_R_ = ? , 
                D_E_L_E_T_='N' 
                WHERE id = " & ID

                comandoConexao.CommandText = sSQL
                AdicionarParametro(comandoConexao, Tipo)
                AdicionarParametro(comandoConexao, Servidor)
                AdicionarParametro(comandoConexao, Usuario)
                AdicionarParametro(comandoConexao, Senha)
                AdicionarParametro(comandoConexao, BancoDados)
                AdicionarParametro(comandoConexao, IdUsuarioLogado)
                comandoConexao.ExecuteNonQuery()
                Return True
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets one column, named by Campo, on conexaosql row ID (1 by default) after a lookup confirms
    ''' the row exists; it doesn't check D_E_L_E_T_ or the owner. A non-blank Texto is trimmed and
    ''' bound, otherwise Valor is written as an integer. Example: Campo = "porta", Texto = "", Valor
    ''' = 1433, ID = 1 gives 'UPDATE conexaosql SET porta = 1433  WHERE id =1'. A Nothing Texto
    ''' throws on Trim and gives False.
    ''' </summary>
    Public Function SalvarConexaoSQLCampos(ByVal Campo As String, Optional ByVal Texto As String = "", Optional ByVal Valor As Integer = 0,
                                     Optional ByVal ID As Integer = 1) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False
        Dim mensagemRetorno As String = ""

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()
            Dim cSQL As String = "SELECT * FROM conexaosql WHERE ID = " & ID
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                encontrou = True
            End While
            dr.Close()


            If encontrou Then
                strSQL = "UPDATE conexaosql SET "
                If Texto.Trim <> "" Then
                    ' Campo is concatenated as a column name, which can't be a parameter, so it
                    ' must name an existing column.
                    strSQL = strSQL & Campo & " = ? "
                    ' Added before CommandText is set; it fills the statement's only placeholder.
                    AdicionarParametro(ComandoConexao, Texto.Trim)
                Else
                    strSQL = strSQL & Campo & " = " & Valor & " "
                End If
                strSQL = strSQL & " WHERE id =" & ID

                ComandoConexao.CommandText = strSQL
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try

        Return RetornoDef
    End Function

    ''' <summary>
    ''' Soft-deletes conexaosql row ID by setting D_E_L_E_T_ to 'S', but only if that row is live
    ''' and belongs to IdUsuarioLogado. Returns False when no such row exists or on error.
    ''' </summary>
    Public Function ExcluirConexaoSQL(ByVal ID As Integer) As Boolean
        Dim RetornoDef As Boolean = False
        Dim objConexao As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
        Dim ComandoConexao As OleDbCommand = New OleDbCommand()
        Dim strSQL As String = ""
        Dim encontrou As Boolean = False

        Try
            ComandoConexao.Connection = objConexao
            ComandoConexao.CommandType = CommandType.Text
            objConexao.Open()

            Dim cSQL As String = "Select * FROM conexaosql WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND id = " & ID
            Dim oCmd As New OleDbCommand(cSQL, objConexao)
            AdicionarParametro(oCmd, IdUsuarioLogado)
            Dim dr As OleDbDataReader = oCmd.ExecuteReader()
            While dr.Read()
                encontrou = True
                RetornoDef = True
            End While
            dr.Close()

            If encontrou Then
                ' Filters on id alone; the lookup above already established that the row is live
                ' and owned by the user.
                strSQL = "UPDATE conexaosql SET D_E_L_E_T_='S' WHERE id = " & ID
                ComandoConexao.CommandText = strSQL
                ComandoConexao.ExecuteNonQuery()
                RetornoDef = True
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            RetornoDef = False
        End Try
        Return RetornoDef
    End Function


End Module
