' Saves records for groups, cloud accounts, webdisks, programs and the settings row to an OleDb
' database, one table per function. Each save function opens its own connection, runs a SELECT to
' check for a conflicting or existing row, and only then writes. Every text value goes in as a
' positional "?" parameter through AdicionarParametroTexto, while integer ids and flags are
' written straight into the SQL text. Failures are sent to ErrorLogs.Logerrors and come back as
' False instead of being thrown. Option Compare Text makes the string tests below, such as
' Acao.ToLower = "novo", ignore case.
Option Compare Text
Imports System.Data.OleDb

Partial Module bancodedados

    Private Sub AdicionarParametroTexto(Comando As OleDbCommand, Valor As String)
        'Os parâmetros OleDb são posicionais: devem ser adicionados na mesma ordem dos "?"
        Comando.Parameters.AddWithValue("@p" & Comando.Parameters.Count, If(Valor, ""))
    End Sub

    ''' <summary>
    ''' Acao chooses the operation: "novo" inserts, "alterar" updates and "excluir" soft-deletes the
    ''' group and its dependants. Any other value returns False, and so does "novo" or "alterar"
    ''' when the title is already taken.
    ''' </summary>
    Public Function SalvarGrupos(Formulario As Form, Titulo As String, Acao As String, Optional ID As Integer = 0, Optional GrupoPrincipal As Integer = 0, Optional SairGrupo As Boolean = False) As Boolean
        'Esta função serve para salvar/alterar Grupos
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND titulo = ? and grupoprincipal = " & GrupoPrincipal & " and id <> " & ID
            ' Looks for a live group with the same title under the same parent, leaving out the
            ' row being edited. When GrupoPrincipal is 0 this compares grupoprincipal = 0, so rows
            ' whose parent was set to NULL by SairGrupo are not matched.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            AdicionarParametroTexto(checkCommand, Titulo)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            ' Any returned row sets result, which later blocks "novo" and "alterar". "excluir"
            ' runs whatever result is.
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para cadastrar novo 
            If Acao.ToLower = "novo" And result = False Then
                ' The insert shape depends on which ids were given. GrupoPrincipal 5 with ID 0
                ' makes a child group with an automatic id. GrupoPrincipal 0 with ID 12 inserts
                ' row 12 with parent 0.
                If GrupoPrincipal > 0 And ID = 0 Then
                    strSQL = "INSERT INTO grupos (grupoprincipal,titulo,tipo,U_S_E_R_) VALUES (" & GrupoPrincipal & ", ?,'normal'," & IdUsuarioLogado & ")"
                ElseIf GrupoPrincipal = 0 And ID > 0 Then
                    strSQL = "INSERT INTO grupos (id,grupoprincipal,titulo,tipo,U_S_E_R_) VALUES (" & ID & "," & GrupoPrincipal & ", ?,'normal'," & IdUsuarioLogado & ")"
                Else
                    ' Reached with ID 0 and GrupoPrincipal 0 or less, so only the title, type and
                    ' user are written.
                    If ID = 0 Then
                        strSQL = "INSERT INTO grupos (titulo,tipo,U_S_E_R_) VALUES (?,'normal'," & IdUsuarioLogado & ")"
                    Else
                        ' Covers the remaining cases, for example GrupoPrincipal 5 with ID 12.
                        ' Both the explicit id and the parent are inserted.
                        strSQL = "INSERT INTO grupos (id,grupoprincipal,titulo,tipo,U_S_E_R_) VALUES (" & ID & "," & GrupoPrincipal & ",?,'normal'," & IdUsuarioLogado & ")"
                    End If
                End If
                command.CommandText = strSQL
                ' Each insert shape has exactly one "?", which is the title, so one parameter fits
                ' all four.
                AdicionarParametroTexto(command, Titulo)
                Mensagem = Idiomas._RegistroInseridoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "alterar" And result = False Then 'Então é para alterar as informações

                ' When SairGrupo is set, the group is also detached from its parent by setting
                ' grupoprincipal to NULL.
                If SairGrupo Then
                    strSQL = "UPDATE grupos SET titulo = ?, U_S_E_R_ = " & IdUsuarioLogado & ", grupoprincipal = NULL WHERE id =" & ID
                Else
                    strSQL = "UPDATE grupos SET titulo = ?, U_S_E_R_ = " & IdUsuarioLogado & " WHERE id =" & ID
                End If
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Titulo)
                Mensagem = Idiomas._RegistroAlteradoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "excluir" Then
                ' Deletion is a soft delete. D_E_L_E_T_ becomes 'S' and exclusao gets the current
                ' date and time as text, so the row stays in the table but no longer passes the
                ' D_E_L_E_T_='N' filters.
                command.CommandText = "UPDATE grupos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE id =" & ID
                Mensagem = Idiomas._RegistroExcluidoSucesso
                command.ExecuteNonQuery()

                'Deleta os equipamentos deste grupo e os grupos filhos
                Dim selectSQL2 = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND grupoprincipal = " & ID
                Dim checkCommand2 As New OleDbCommand(selectSQL2, connection)
                ' Child group ids are read here while the children are still marked 'N'. If the
                ' children were deleted first, this SELECT would find none and their equipment
                ' would stay live.
                Dim checkReader2 As OleDbDataReader = checkCommand2.ExecuteReader()
                While checkReader2.Read()
                    ' The same command object is reused for each child's equipment update, and its
                    ' CommandText is replaced on every pass.
                    command.CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE grupo =" & checkReader2.Item("id")
                    command.ExecuteNonQuery()
                End While
                checkReader2.Close()

                'Deleta os grupos filho 
                command.CommandText = "UPDATE grupos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE grupoprincipal =" & ID
                ' Only direct children, the rows whose grupoprincipal equals ID, are marked
                ' deleted. The loop above reaches only the equipment of those same children.
                command.ExecuteNonQuery()
                'Deleta somente os equipamentos deste grupo
                command.CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE grupo =" & ID
                ' The group's own equipment is marked deleted here, apart from the children's
                ' equipment handled in the loop.
                command.ExecuteNonQuery()
                'Deleta os favoritos deste grupo 
                command.CommandText = "UPDATE favoritos SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE idgrupo =" & ID
                ' Favorites that point to the group through idgrupo are soft-deleted as well.
                command.ExecuteNonQuery()

                Return True
            Else
                ' Reached for an unknown Acao, or for "novo" or "alterar" when the duplicate check
                ' found a row.
                Return False
            End If
        Catch ex As Exception
            ' Any database error, including one partway through the chain of deletes, is logged
            ' and reported as False. Updates that already ran stay in place.
            ErrorLogs.Logerrors(ex)
            Return False
        Finally
            ' The command and the connection are disposed on every path, including the early
            ' Return statements.
            command.Dispose()
            connection.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' The same novo/alterar/excluir pattern is used for the nuvem table. Uniqueness is on title
    ''' plus user, and RecoveryKey defaults to an empty string.
    ''' </summary>
    Public Function SalvarNuvem(Formulario As Form, Titulo As String, Usuario As String, Senha As String, ChaveAutenticacao As String, Acao As String, Optional ID As Integer = 0, Optional RecoveryKey As String = "") As Boolean
        'Esta função serve para salvar/alterar Nuvem
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""

        SalvarNuvem = False
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM nuvem WHERE titulo = ? and usuario = ? and id <> " & ID
            ' This check has no D_E_L_E_T_ filter, because nuvem rows are removed with DELETE
            ' below. The two "?" take the title and then the user, in that order.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            AdicionarParametroTexto(checkCommand, Titulo)
            AdicionarParametroTexto(checkCommand, Usuario)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para cadastrar novo 
            If Acao.ToLower = "novo" And result = False Then
                ' The five parameters below follow the column order of this INSERT.
                strSQL = "INSERT INTO nuvem (titulo,usuario,senha,chave,RecoveryKey) VALUES (?,?,?,?,?)"
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Titulo)
                AdicionarParametroTexto(command, Usuario)
                AdicionarParametroTexto(command, Senha)
                AdicionarParametroTexto(command, ChaveAutenticacao)
                AdicionarParametroTexto(command, RecoveryKey)
                Mensagem = Idiomas._RegistroInseridoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "alterar" And result = False Then 'Então é para alterar as informações
                ' The title is not part of this UPDATE. It is used only in the duplicate check, so
                ' "alterar" can be refused over a title it never writes.
                strSQL = "UPDATE nuvem SET usuario = ?, senha = ?, chave = ?, RecoveryKey = ? WHERE id =" & ID
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Usuario)
                AdicionarParametroTexto(command, Senha)
                AdicionarParametroTexto(command, ChaveAutenticacao)
                AdicionarParametroTexto(command, RecoveryKey)
                Mensagem = Idiomas._RegistroAlteradoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "excluir" Then
                ' This is a physical delete. No soft-delete flag or timestamp is kept for nuvem.
                command.CommandText = "DELETE FROM nuvem WHERE id =" & ID
                Mensagem = Idiomas._RegistroExcluidoSucesso
                command.ExecuteNonQuery()
                Return True
            Else
                ' Unknown actions, and "novo" or "alterar" blocked by a duplicate, end here with
                ' False.
                Return False
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        Finally
            connection.Close()
        End Try

    End Function
    ''' <summary>
    ''' Titulo, Usuario and Dominio together are checked against every other live row. Porta and Grupo
    ''' are Integers written into the text, so only the six text fields take "?" parameters.
    ''' </summary>
    Public Function SalvarWebdisk(Formulario As Form, Titulo As String, Usuario As String, Senha As String, Dominio As String, Diretorio As String, Protocolo As String, Porta As Integer, Grupo As Integer, Acao As String, Optional ID As Integer = 0) As Boolean
        'Esta função serve para salvar/alterar Webdisk
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""

        SalvarWebdisk = False
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM webdisk WHERE D_E_L_E_T_='N' AND titulo = ? and usuario = ?  and dominio = ? and id <> " & ID
            ' The user is passed through Encriptacao.EncryptData before the comparison. That is
            ' the same transformation the insert and update apply before storing it, so the check
            ' compares values of the same form.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            AdicionarParametroTexto(checkCommand, Titulo)
            AdicionarParametroTexto(checkCommand, Encriptacao.EncryptData(Usuario))
            AdicionarParametroTexto(checkCommand, Dominio)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para cadastrar novo 
            If Acao.ToLower = "novo" And result = False Then
                ' The first six "?" are, in order, the title, the encrypted user, the encrypted
                ' password, the domain, the directory and the protocol. Porta, Grupo and the
                ' logged-in user id follow as literals.
                strSQL = "INSERT INTO webdisk (titulo,usuario,senha,dominio,diretorio,protocolo,porta,grupo,U_S_E_R_) VALUES (?,?,?,?,?,?," & Porta & ", " & Grupo & "," & IdUsuarioLogado & ")"
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Titulo)
                AdicionarParametroTexto(command, Encriptacao.EncryptData(Usuario))
                AdicionarParametroTexto(command, Encriptacao.EncryptData(Senha))
                AdicionarParametroTexto(command, Dominio)
                AdicionarParametroTexto(command, Diretorio)
                AdicionarParametroTexto(command, Protocolo)
                Mensagem = Idiomas._RegistroInseridoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "alterar" And result = False Then 'Então é para alterar as informações
                ' The placeholders here start with usuario and senha before titulo, unlike the
                ' INSERT. The parameter calls below follow this order, not the order of the
                ' method's arguments.
                strSQL = "UPDATE webdisk SET usuario = ?
                                        , senha = ?
                                        , titulo = ? 
                                        , dominio = ? 
                                        , diretorio = ? 
                                        , protocolo = ? 
                                        , porta = " & Porta & " 
                                        , grupo = " & Grupo & " 
                                        , U_S_E_R_ = " & IdUsuarioLogado & " WHERE id =" & ID
                command.CommandText = strSQL
                ' Parameter order: user, password, title, domain, directory, protocol. Changing
                ' the SQL column order needs the same change here.
                AdicionarParametroTexto(command, Encriptacao.EncryptData(Usuario))
                AdicionarParametroTexto(command, Encriptacao.EncryptData(Senha))
                AdicionarParametroTexto(command, Titulo)
                AdicionarParametroTexto(command, Dominio)
                AdicionarParametroTexto(command, Diretorio)
                AdicionarParametroTexto(command, Protocolo)
                Mensagem = Idiomas._RegistroAlteradoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "excluir" Then
                ' Webdisk rows are soft-deleted, which matches the D_E_L_E_T_='N' filter in the
                ' duplicate check.
                command.CommandText = "UPDATE webdisk SET D_E_L_E_T_='S', U_S_E_R_ = " & IdUsuarioLogado & ", exclusao = '" & Now() & "' WHERE id =" & ID
                Mensagem = Idiomas._RegistroExcluidoSucesso
                command.ExecuteNonQuery()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        Finally
            connection.Close()
        End Try

    End Function
    ''' <summary>
    ''' The novo/alterar/excluir pattern is used for the programas table, with the title as the only
    ''' uniqueness rule.
    ''' </summary>
    Public Function SalvarProgramas(Formulario As Form, Titulo As String, Programa As String, Parametros As String, Acao As String, Optional ID As Integer = 0) As Boolean
        'Esta função serve para salvar/alterar Programas
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM programas WHERE titulo = ? and id <> " & ID
            ' This check has no deletion flag, because program rows are removed with DELETE.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            AdicionarParametroTexto(checkCommand, Titulo)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para cadastrar novo 
            If Acao.ToLower = "novo" And result = False Then
                strSQL = "INSERT INTO programas (titulo,programa,parametros) VALUES (?,?,?)"
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Titulo)
                AdicionarParametroTexto(command, Programa)
                AdicionarParametroTexto(command, Parametros)
                Mensagem = Idiomas._RegistroInseridoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "alterar" And result = False Then 'Então é para alterar as informações
                ' All three text columns are rewritten, with parameters in the order title,
                ' program, parameters.
                strSQL = "UPDATE programas SET titulo = ?, Programa = ?, Parametros = ? WHERE id =" & ID
                command.CommandText = strSQL
                AdicionarParametroTexto(command, Titulo)
                AdicionarParametroTexto(command, Programa)
                AdicionarParametroTexto(command, Parametros)
                Mensagem = Idiomas._RegistroAlteradoSucesso
                command.ExecuteNonQuery()
                Return True
            ElseIf Acao.ToLower = "excluir" Then
                ' This is a physical delete of the program row.
                command.CommandText = "DELETE FROM programas WHERE id =" & ID
                Mensagem = Idiomas._RegistroExcluidoSucesso
                command.ExecuteNonQuery()
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Return False
        Finally
            connection.Close()
        End Try

    End Function
    ''' <summary>
    ''' Overwrites every column of one existing configuracoes row, row 1 by default. The flag-like
    ''' options are passed as strings such as "0" or "1", and only FormatoLetra is an Integer. If
    ''' the row does not exist, nothing is written and False is returned.
    ''' </summary>
    Public Function SalvarConfiguracoes(PastaBackup As String, PastaExportar As String, PastaImagens As String, BackupOnline As String, FecharGuiaBotaoMeio As String, FinalizarPrograma As String, Historico As String, MinimizaLista As String, Minimizar As String, MostrarEnderecoGuia As String, MostrarLocalizacaoTitulo As String, MostrarNovidades As String, IdiomaPadrao As String, SiglaIdioma As String, TituloIdioma As String, VerificarOnline As String, ProgramaTelnet As String, ConectarNoSistema As String, Optional FormatoLetra As Integer = 0, Optional ID As Integer = 1, Optional TreeViewDock As String = "L", Optional AtualizarJanelasAtivas As String = "0", Optional ExecutaConsultaSQL As String = "0", Optional MostrarPlayer As String = "0", Optional MostrarAtalhos As String = "1", Optional MostrarProgramas As String = "1", Optional MostrarIdioma As String = "0", Optional FecharGuiaBotaoMeioSQL As String = "0", Optional AbrirAutomaticamenteBanco As String = "0", Optional LinkXmlGrupos As String = "", Optional LinkXmlEquipamentos As String = "", Optional DownloadXml As String = "0", Optional DestinoXml As String = "0") As Boolean
        Dim ADD As Boolean = False
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM configuracoes WHERE ID = " & ID
            ' This only checks that the row exists. Unlike the other Salvar functions there is no
            ' insert branch.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para ALTERAR  
            If result Then
                ' Each SET fragment is appended right next to its AdicionarParametroTexto call, so
                ' placeholders and parameters stay aligned. Moving a fragment without its
                ' parameter shifts every later value into the wrong column.
                strSQL = "UPDATE configuracoes SET "
                strSQL = strSQL & "  PastaBackup = ?"
                AdicionarParametroTexto(command, PastaBackup)
                strSQL = strSQL & ", PastaExportar = ?"
                AdicionarParametroTexto(command, PastaExportar)
                strSQL = strSQL & ", PastaImagens = ?"
                AdicionarParametroTexto(command, PastaImagens)
                strSQL = strSQL & ", BackupOnline = ?"
                AdicionarParametroTexto(command, BackupOnline)
                ' The SQL column names differ from some argument names. LinkXmlGrupos goes to
                ' UrlXmlGrupos, FinalizarPrograma to Finalizar, ConectarNoSistema to conectar and
                ' DownloadXml to DownloadXmlWeb.
                strSQL = strSQL & ", UrlXmlGrupos = ?"
                AdicionarParametroTexto(command, LinkXmlGrupos)
                strSQL = strSQL & ", UrlXmlEquipamentos = ?"
                AdicionarParametroTexto(command, LinkXmlEquipamentos)
                strSQL = strSQL & ", FecharGuiaBotaoMeio = ?"
                AdicionarParametroTexto(command, FecharGuiaBotaoMeio)
                strSQL = strSQL & ", Finalizar = ?"
                AdicionarParametroTexto(command, FinalizarPrograma)
                strSQL = strSQL & ", Historico = ?"
                AdicionarParametroTexto(command, Historico)
                strSQL = strSQL & ", MinimizaLista = ?"
                AdicionarParametroTexto(command, MinimizaLista)
                strSQL = strSQL & ", Minimizar = ?"
                AdicionarParametroTexto(command, Minimizar)
                strSQL = strSQL & ", MostrarEnderecoGuia = ?"
                AdicionarParametroTexto(command, MostrarEnderecoGuia)
                strSQL = strSQL & ", MostrarLocalizacaoTitulo = ?"
                AdicionarParametroTexto(command, MostrarLocalizacaoTitulo)
                strSQL = strSQL & ", MostrarNovidades = ?"
                AdicionarParametroTexto(command, MostrarNovidades)
                strSQL = strSQL & ", IdiomaPadrao = ?"
                AdicionarParametroTexto(command, IdiomaPadrao)
                strSQL = strSQL & ", SiglaIdioma = ?"
                AdicionarParametroTexto(command, SiglaIdioma)
                strSQL = strSQL & ", TituloIdioma = ?"
                AdicionarParametroTexto(command, TituloIdioma)
                strSQL = strSQL & ", VerificarOnline = ?"
                AdicionarParametroTexto(command, VerificarOnline)
                strSQL = strSQL & ", conectar = ?"
                AdicionarParametroTexto(command, ConectarNoSistema)
                strSQL = strSQL & ", ProgramaTelnet = ?"
                AdicionarParametroTexto(command, ProgramaTelnet)
                ' FormatoLetra is an Integer written into the text, so it adds no parameter. The
                ' next "?" is still matched by the next call.
                strSQL = strSQL & ", FormatoLetra = " & FormatoLetra
                strSQL = strSQL & ", TreeViewDock = ?"
                AdicionarParametroTexto(command, TreeViewDock)
                strSQL = strSQL & ", AtualizarJanelasAtivas = ?"
                AdicionarParametroTexto(command, AtualizarJanelasAtivas)
                strSQL = strSQL & ", ExecutaConsultaSQL = ?"
                AdicionarParametroTexto(command, ExecutaConsultaSQL)
                strSQL = strSQL & ", FecharGuiaBotaoMeioSQL = ?"
                AdicionarParametroTexto(command, FecharGuiaBotaoMeioSQL)
                strSQL = strSQL & ", AbrirAutomaticamenteBanco = ?"
                AdicionarParametroTexto(command, AbrirAutomaticamenteBanco)
                strSQL = strSQL & ", MostrarPlayer = ?"
                AdicionarParametroTexto(command, MostrarPlayer)
                strSQL = strSQL & ", MostrarAtalhos = ?"
                AdicionarParametroTexto(command, MostrarAtalhos)
                strSQL = strSQL & ", MostrarProgramas = ?"
                AdicionarParametroTexto(command, MostrarProgramas)
                strSQL = strSQL & ", MostrarIdioma = ?"
                AdicionarParametroTexto(command, MostrarIdioma)
                strSQL = strSQL & ", DownloadXmlWeb = ?"
                AdicionarParametroTexto(command, DownloadXml)
                strSQL = strSQL & ", DestinoXmlWeb = ?"
                AdicionarParametroTexto(command, DestinoXml)
                ' At this point the statement holds 31 "?" placeholders, matched by parameters @p0
                ' through @p30.
                strSQL = strSQL & " WHERE id =" & ID
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                Mensagem = Idiomas._RegistroAlteradoSucesso
                ' ADD becomes True only after ExecuteNonQuery returns. A missing row or an
                ' exception leaves it False.
                ADD = True
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            ADD = False
        Finally
            connection.Close()
        End Try
        Return ADD
    End Function

    ''' <summary>
    ''' Updates a single column, named by Campo, of an existing configuracoes row. Campo is inserted
    ''' into the SQL text as a column name, so it must be a real column of that table. Missing rows
    ''' give False.
    ''' </summary>
    Public Function SalvarConfiguracoesCampos(Campo As String, Optional Texto As String = "", Optional Valor As Integer = 0, Optional ID As Integer = 1) As Boolean
        'Esta função serve para salvar/alterar Configuracoes
        Dim add As Boolean = False
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM configuracoes WHERE ID = " & ID
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para ALTERAR  
            If result Then
                strSQL = "UPDATE configuracoes SET "
                ' A non-blank Texto wins and is stored trimmed as a parameter. Otherwise the
                ' integer Valor is written, so an empty or blank Texto can never store text.
                ' Passing Nothing as Texto raises an error on Trim, which is logged, and the
                ' function returns False.
                If Texto.Trim <> "" Then
                    strSQL = strSQL & Campo & " = ? "
                    AdicionarParametroTexto(command, Texto.Trim)
                Else
                    ' For example, Campo "FormatoLetra", Texto "" and Valor 2 give "UPDATE
                    ' configuracoes SET FormatoLetra = 2   WHERE id =1".
                    strSQL = strSQL & Campo & " = " & Valor & " "
                End If
                strSQL = strSQL & " WHERE id =" & ID
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                add = True
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            add = False
        Finally
            connection.Close()
        End Try
        Return add
    End Function

    ''' <summary>
    ''' Works the same way as SalvarConfiguracoesCampos, but on the nuvem table. ID defaults to 1
    ''' here too, so callers editing another cloud row must pass its id.
    ''' </summary>
    Public Function SalvarNuvemCampos(Campo As String, Optional Texto As String = "", Optional Valor As Integer = 0, Optional ID As Integer = 1) As Boolean
        'Esta função serve para salvar/alterar Nuvem
        Dim add As Boolean = False
        Dim connection As New OleDbConnection(CONNECTION_STRING)
        Dim command As New OleDbCommand
        Dim strSQL As String = ""
        Dim result As Boolean = False
        Dim Mensagem As String = ""
        Try
            command.Connection = connection
            command.CommandType = CommandType.Text
            'Vai abrir a conexão
            connection.Open()

            'Query para verificar para não permitir deixar campos em brancos e nem criar usuarios já existentes
            Dim selectSQL = "SELECT * FROM nuvem WHERE ID = " & ID
            ' Existence check only. An ID with no nuvem row leaves result False and returns False
            ' without writing.
            Dim checkCommand As New OleDbCommand(selectSQL, connection)
            Dim checkReader As OleDbDataReader = checkCommand.ExecuteReader()
            While checkReader.Read()
                result = True
            End While
            checkReader.Close()

            'Se for para ALTERAR  
            If result Then
                strSQL = "UPDATE nuvem SET "
                ' The same choice as above applies: trimmed text as a parameter when Texto is not
                ' blank, otherwise Valor written into the text.
                If Texto.Trim <> "" Then
                    strSQL = strSQL & Campo & " = ? "
                    AdicionarParametroTexto(command, Texto.Trim)
                Else
                    strSQL = strSQL & Campo & " = " & Valor & " "
                End If
                strSQL = strSQL & " WHERE id =" & ID
                command.CommandText = strSQL
                command.ExecuteNonQuery()
                add = True
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            add = False
        Finally
            connection.Close()
        End Try
        Return add
    End Function

End Module
