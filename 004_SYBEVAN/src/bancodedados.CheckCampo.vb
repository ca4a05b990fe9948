' Brings the local database schema up to date by adding any missing columns to the equipamentos,
' configuracoes, usuarios, grupos, nuvem and conexaosql tables, and by rewriting some stored
' values. Each step first asks DoesFieldExist whether the column is already there and runs its
' ALTER TABLE only when it is absent, so the routine can run on every start without adding a
' column twice. Each step opens its own OleDb connection from CONNECTION_STRING. Some steps follow
' the ALTER with UPDATEs that fill the new column in existing rows. Steps run top to bottom, and a
' few of them read columns that an earlier step added.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Module bancodedados
    ''' <summary>
    ''' Only the steps wrapped in Try report errors and then go on to the next column; an exception
    ''' in any other step leaves the sub at once, and the checks after it do not run.
    ''' </summary>
    Sub CheckCampo()
        ' Holds the most recent statement so that a Catch block can show the exact SQL that
        ' failed.
        Dim sql As String = ""
        '####CAMPO PORTA TELNET DE EQUIPAMENTOS
        If Not DoesFieldExist("equipamentos", "portatelnet", CONNECTION_STRING) Then
            ' Each column step follows the same sequence: create a connection, build the command,
            ' open, execute, close, then dispose the command. The command runs only after Open,
            ' because ExecuteNonQuery needs an open connection.
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Varchar(10) sets the longest port text this column can store.
            sql = "ALTER TABLE equipamentos ADD portatelnet Varchar(10)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "telnet", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' A one-character column with no default and no backfill, so existing rows keep a null
            ' value here.
            sql = "ALTER TABLE equipamentos ADD telnet Varchar(1)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "linhatelnet", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE equipamentos ADD linhatelnet Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "descricao", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE equipamentos ADD descricao Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "redimensionar", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE equipamentos ADD redimensionar Varchar(1)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "MinhaAreaTrabalho", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Chr(34) wraps the default in double quotes, so the clause reads DEFAULT "0". No
            ' UPDATE follows, so existing rows are not given a value by this step.
            sql = "ALTER TABLE equipamentos ADD MinhaAreaTrabalho Varchar(1) DEFAULT " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "exclusao", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Declared nullable with no backfill, so every existing row starts with no exclusao
            ' date.
            sql = "ALTER TABLE equipamentos ADD exclusao DATETIME NULL"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "FullRDP", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE equipamentos ADD FullRDP Varchar(1) DEFAULT " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "D_E_L_E_T_", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The new flag column defaults to "N", and the UPDATE that follows writes 'N' into
            ' every existing row.
            sql = "ALTER TABLE equipamentos ADD D_E_L_E_T_ Varchar(1) DEFAULT " & Chr(34) & "N" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' Reuses the same command and the still-open connection by swapping CommandText, so
            ' the backfill runs before the connection is closed.
            db.CommandText = "UPDATE equipamentos SET D_E_L_E_T_ = 'N'"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "U_S_E_R_", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The new owner column has no default, so the UPDATE after it assigns 1 to each row
            ' that is still null.
            sql = "ALTER TABLE equipamentos ADD U_S_E_R_ INT"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' The IS NULL filter leaves alone any row that already has a value. For example, rows
            ' holding null, null and 3 end up as 1, 1 and 3.
            db.CommandText = "UPDATE equipamentos SET U_S_E_R_ = 1 WHERE (U_S_E_R_ is null)"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("equipamentos", "imagem", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' After adding imagem, the same U_S_E_R_ fill as the step above runs again. It depends
            ' on U_S_E_R_ already existing, which the preceding step ensures when the two run in
            ' this order.
            sql = "ALTER TABLE equipamentos ADD imagem Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE equipamentos SET U_S_E_R_ = 1 WHERE (U_S_E_R_ is null)"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        ' This block is not gated on a missing column, so it runs on every call whenever imagem
        ' exists. Re-running it has no further effect except the first UPDATE, which is keyed on
        ' tipo.
        If DoesFieldExist("equipamentos", "imagem", CONNECTION_STRING) Then
            'ATUALIZA ALGUNS ICONES ANTIGOS PARA OS NOVOS
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' One connection is opened once and shared by the thirteen UPDATEs below; each command
            ' is disposed right after it runs.
            con.Open()
            ' Keyed on tipo instead of the old icon name, so every row with tipo 'Impressoras' is
            ' set to impressora224x24 on every call, whatever icon it held before.
            sql = "UPDATE equipamentos SET imagem='impressora224x24' WHERE tipo='Impressoras'"
            Dim db1 As OleDbCommand = New OleDbCommand(sql, con) : db1.ExecuteNonQuery() : db1.Dispose()
            ' Matching is exact equality. For example, a row holding impressoras.png becomes
            ' impressora224x24, while a row already holding impressora224x24 matches no WHERE
            ' here.
            sql = "UPDATE equipamentos SET imagem='impressora224x24' WHERE imagem='impressoras.png'"
            Dim db2 As OleDbCommand = New OleDbCommand(sql, con) : db2.ExecuteNonQuery() : db2.Dispose()
            sql = "UPDATE equipamentos SET imagem='computador24x24' WHERE imagem='computador_conectado.png'"
            Dim db3 As OleDbCommand = New OleDbCommand(sql, con) : db3.ExecuteNonQuery() : db3.Dispose()
            sql = "UPDATE equipamentos SET imagem='computador24x24' WHERE imagem='computador'"
            Dim db4 As OleDbCommand = New OleDbCommand(sql, con) : db4.ExecuteNonQuery() : db4.Dispose()
            ' The old short names map to their 24x24 counterparts; 'iexplorer' becomes
            ' 'iexplorer24x24', which none of these filters match again.
            sql = "UPDATE equipamentos SET imagem='iexplorer24x24' WHERE imagem='iexplorer'"
            Dim db5 As OleDbCommand = New OleDbCommand(sql, con) : db5.ExecuteNonQuery() : db5.Dispose()
            sql = "UPDATE equipamentos SET imagem='totvs24x24' WHERE imagem='totvs'"
            Dim db6 As OleDbCommand = New OleDbCommand(sql, con) : db6.ExecuteNonQuery() : db6.Dispose()
            sql = "UPDATE equipamentos SET imagem='linux24x24' WHERE imagem='linux'"
            Dim db7 As OleDbCommand = New OleDbCommand(sql, con) : db7.ExecuteNonQuery() : db7.Dispose()
            sql = "UPDATE equipamentos SET imagem='gmail24x24' WHERE imagem='gmail'"
            Dim db8 As OleDbCommand = New OleDbCommand(sql, con) : db8.ExecuteNonQuery() : db8.Dispose()
            sql = "UPDATE equipamentos SET imagem='roteador24x24' WHERE imagem='roteador'"
            Dim db9 As OleDbCommand = New OleDbCommand(sql, con) : db9.ExecuteNonQuery() : db9.Dispose()
            sql = "UPDATE equipamentos SET imagem='macos24x24' WHERE imagem='macos'"
            Dim db10 As OleDbCommand = New OleDbCommand(sql, con) : db10.ExecuteNonQuery() : db10.Dispose()
            sql = "UPDATE equipamentos SET imagem='modem24x24' WHERE imagem='modem'"
            Dim db11 As OleDbCommand = New OleDbCommand(sql, con) : db11.ExecuteNonQuery() : db11.Dispose()
            sql = "UPDATE equipamentos SET imagem='prompt24x24' WHERE imagem='prompt'"
            Dim db12 As OleDbCommand = New OleDbCommand(sql, con) : db12.ExecuteNonQuery() : db12.Dispose()
            ' A second old value is mapped to the same new icon as the 'iexplorer' rename above.
            sql = "UPDATE equipamentos SET imagem='iexplorer24x24' WHERE imagem='iexplorer64x64.png'"
            Dim db13 As OleDbCommand = New OleDbCommand(sql, con) : db13.ExecuteNonQuery() : db13.Dispose()
            ' The shared connection is closed only after all thirteen updates have run.
            con.Close()
        End If

        '####CONFIGURACOES CAMPOS
        If Not DoesFieldExist("configuracoes", "ExecutaConsultaSQL", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' This flag defaults to "1", unlike most of the other flags, which default to "0".
            ' There is no backfill for existing rows.
            sql = "ALTER TABLE configuracoes ADD ExecutaConsultaSQL Varchar(1) Default " & Chr(34) & "1" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "FecharGuiaBotaoMeioSQL", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE configuracoes ADD FecharGuiaBotaoMeioSQL VARCHAR(1) Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' Only the row with ID 1 gets the explicit '0'. Every configuracoes step that
            ' backfills targets that row alone, so any other row is left unchanged.
            db.CommandText = "UPDATE configuracoes SET FecharGuiaBotaoMeioSQL = '0' WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "AbrirAutomaticamenteBanco", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE configuracoes ADD AbrirAutomaticamenteBanco Varchar(1) Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' Writes the same value as the default into the row with ID 1 so that row holds '0'
            ' explicitly.
            db.CommandText = "UPDATE configuracoes SET AbrirAutomaticamenteBanco = '0' WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "UrlXmlGrupos", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Stores a URL of up to 255 characters; it has no default, so the row stays null until
            ' something writes to it.
            sql = "ALTER TABLE configuracoes ADD UrlXmlGrupos Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "UrlXmlEquipamentos", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE configuracoes ADD UrlXmlEquipamentos Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "DownloadXmlWeb", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE configuracoes ADD DownloadXmlWeb Varchar(1) Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' Writes '0' into the row with ID 1 so that row holds an explicit value.
            db.CommandText = "UPDATE configuracoes SET DownloadXmlWeb = '0' WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "DestinoXmlWeb", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Varchar(15) with a default of "web". The three-character default fits, and the
            ' UPDATE copies it into the row with ID 1.
            sql = "ALTER TABLE configuracoes ADD DestinoXmlWeb Varchar(15) Default " & Chr(34) & "web" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET DestinoXmlWeb = 'web' WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "conectar", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' A single-character column with neither a default nor a backfill.
            sql = "ALTER TABLE configuracoes ADD conectar Varchar(1)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "MostrarNovidades", CONNECTION_STRING) Then
            ' A failure inside this Try is logged and shown to the user, and CheckCampo then
            ' carries on with the next column instead of stopping.
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' This step and the other Try-wrapped steps use the ADD COLUMN form, while the
                ' earlier steps use plain ADD.
                sql = "ALTER TABLE configuracoes ADD COLUMN MostrarNovidades VARCHAR(1)"
                Dim day As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                day.ExecuteNonQuery()
                con.Close()
                day.Dispose()
            Catch ex As Exception
                ' The exception is logged first, so it is recorded even if the warning shown next
                ' is dismissed.
                ErrorLogs.Logerrors(ex)
                ' The message joins ex.Message and the failing statement held in sql on separate
                ' lines, so the warning shows which ALTER failed.
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("configuracoes", "TreeViewDock", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' The default "L" applies to rows added after this column exists; no existing row
                ' is updated.
                sql = "ALTER TABLE configuracoes ADD COLUMN TreeViewDock VARCHAR(1) DEFAULT " & Chr(34) & "L" & Chr(34)
                Dim inbualtascom As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                inbualtascom.ExecuteNonQuery()
                con.Close()
                inbualtascom.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("configuracoes", "AtualizarJanelasAtivas", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' Defaults to "0", and no existing row is backfilled.
                sql = "ALTER TABLE configuracoes ADD COLUMN AtualizarJanelasAtivas VARCHAR(1) DEFAULT " & Chr(34) & "0" & Chr(34)
                Dim inbualtascom As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                inbualtascom.ExecuteNonQuery()
                con.Close()
                inbualtascom.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("configuracoes", "FormatoLetra", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The column is Integer, but its default is written as the quoted text "0". The
            ' backfill then stores the numeric 0 in the row with ID 1.
            sql = "ALTER TABLE configuracoes ADD FormatoLetra Integer Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET FormatoLetra = 0 WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "MostrarPlayer", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Like FormatoLetra: an Integer with a quoted "0" default, then an explicit 0 written
            ' to the row with ID 1.
            sql = "ALTER TABLE configuracoes ADD MostrarPlayer Integer Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET MostrarPlayer = 0 WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "MostrarAtalhos", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' This setting and MostrarProgramas default to 1, and the row with ID 1 is set to 1,
            ' whereas MostrarPlayer and MostrarIdioma use 0.
            sql = "ALTER TABLE configuracoes ADD MostrarAtalhos Integer Default " & Chr(34) & "1" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET MostrarAtalhos = 1 WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "MostrarProgramas", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Same pattern as MostrarAtalhos: a default of 1, with the row with ID 1 set to 1.
            sql = "ALTER TABLE configuracoes ADD MostrarProgramas Integer Default " & Chr(34) & "1" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET MostrarProgramas = 1 WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("configuracoes", "MostrarIdioma", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' A default of 0, with the row with ID 1 backfilled to 0.
            sql = "ALTER TABLE configuracoes ADD MostrarIdioma Integer Default " & Chr(34) & "0" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            db.CommandText = "UPDATE configuracoes SET MostrarIdioma = 0 WHERE ID = 1"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If

        '###CAMPOS PARA RECUPERAR SENHA
        If Not DoesFieldExist("usuarios", "pergunta", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' A free-text column of up to 255 characters with no default; existing users start
            ' with null.
            sql = "ALTER TABLE usuarios ADD pergunta Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("usuarios", "resposta", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The matching answer column, also Varchar(255) with no default.
            sql = "ALTER TABLE usuarios ADD resposta Varchar(255)"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        '##CAMPOS NOVOS PARA GRUPOS
        If Not DoesFieldExist("grupos", "grupoprincipal", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The default here is an unquoted numeric 0, unlike the quoted defaults used for the
            ' configuracoes integers.
            sql = "ALTER TABLE grupos ADD grupoprincipal Integer Default 0"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("grupos", "tipo", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The command is built without SQL, and its connection and CommandType are set by
            ' hand; CommandText is set after Open, which works because the text is read only when
            ' the command executes.
            Dim db As New OleDbCommand
            db.Connection = con
            db.CommandType = CommandType.Text
            con.Open()
            db.CommandText = "ALTER TABLE grupos ADD tipo Varchar(255) DEFAULT " & Chr(34) & "normal" & Chr(34)
            db.ExecuteNonQuery()
            ' Only rows whose tipo is exactly the empty string become 'normal'; a null tipo does
            ' not match = '' and is left as is.
            db.CommandText = "UPDATE grupos SET tipo = 'normal' WHERE tipo = ''"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("grupos", "D_E_L_E_T_", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Adding the grupos flag also triggers a wider tipo cleanup. That cleanup relies on
            ' tipo existing, which the block above ensures when the two run in order.
            sql = "ALTER TABLE grupos ADD D_E_L_E_T_ Varchar(1) DEFAULT " & Chr(34) & "N" & Chr(34)
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' This pass catches both empty and null tipo values. For example, rows holding '',
            ' null and 'x' become 'normal', 'normal' and 'x'.
            db.CommandText = "UPDATE grupos SET tipo = 'normal' WHERE (tipo = '' or tipo is null)"
            db.ExecuteNonQuery()
            ' Every existing group is marked 'N', so old rows match the default given to new rows.
            db.CommandText = "UPDATE grupos SET D_E_L_E_T_ = 'N'"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("grupos", "U_S_E_R_", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            sql = "ALTER TABLE grupos ADD U_S_E_R_ INT"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            ' As with equipamentos, only groups whose U_S_E_R_ is null are given owner 1.
            db.CommandText = "UPDATE grupos SET U_S_E_R_ = 1 WHERE (U_S_E_R_ is null)"
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If Not DoesFieldExist("grupos", "exclusao", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' A nullable date column with no backfill, so existing groups have no exclusao value.
            sql = "ALTER TABLE grupos ADD exclusao DATETIME NULL"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        ' This block is not gated on a missing column and runs on every call. It changes only rows
        ' whose usuario is still the literal text admin.
        If DoesFieldExist("usuarios", "usuario", CONNECTION_STRING) Then
            'ATUALIZAR OS CAMPOS DE USUARIO E SENHA PARA CRIPTOGRAFADO.
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' The result of Encriptacao.EncryptData is placed into the statement inside single
            ' quotes, replacing the plain value in place.
            sql = "UPDATE usuarios SET usuario='" & Encriptacao.EncryptData("admin") & "' WHERE usuario='admin'"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        If DoesFieldExist("usuarios", "senha", CONNECTION_STRING) Then
            Dim con As New OleDb.OleDbConnection(CONNECTION_STRING)
            ' Does the same for senha: only a stored password equal to the plain text admin is
            ' replaced by its encrypted form.
            sql = "UPDATE usuarios SET senha ='" & Encriptacao.EncryptData("admin") & "' WHERE senha='admin'"
            Dim db As New OleDbCommand(sql, con)
            con.Open()
            db.ExecuteNonQuery()
            con.Close()
            db.Dispose()
        End If
        ' This Try block logs and reports a failure, then lets CheckCampo continue with the
        ' conexaosql checks.
        If Not DoesFieldExist("nuvem", "RecoveryKey", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' The column is given the default "L"; no existing nuvem row is updated by this
                ' step.
                sql = "ALTER TABLE nuvem ADD COLUMN RecoveryKey VARCHAR(255) DEFAULT " & Chr(34) & "L" & Chr(34)
                Dim inbualtascom As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                inbualtascom.ExecuteNonQuery()
                con.Close()
                inbualtascom.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("conexaosql", "tipo", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' Declared NOT NULL with no default, so every later INSERT into conexaosql must
                ' supply a value for tipo.
                sql = "ALTER TABLE conexaosql ADD COLUMN tipo VARCHAR(255) NOT NULL"
                Dim cmdis As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                cmdis.ExecuteNonQuery()
                con.Close()
                cmdis.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("conexaosql", "porta", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' A nullable integer with no default, so existing connections keep no port value.
                sql = "ALTER TABLE conexaosql ADD COLUMN porta INT NULL"
                Dim cmdis As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                cmdis.ExecuteNonQuery()
                con.Close()
                cmdis.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        If Not DoesFieldExist("conexaosql", "previlegio", CONNECTION_STRING) Then
            Try
                Dim con As OleDbConnection = New OleDbConnection(CONNECTION_STRING)
                ' A nullable integer column, added the same way as porta.
                sql = "ALTER TABLE conexaosql ADD COLUMN previlegio INT NULL"
                Dim cmdis As OleDbCommand = New OleDbCommand(sql, con)
                con.Open()
                cmdis.ExecuteNonQuery()
                con.Close()
                cmdis.Dispose()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                ' This is the last column step, so after a failure here the warning is shown and
                ' the sub returns normally.
                TelaAviso(Idiomas._OcorreuErro, ex.Message & vbCrLf & sql, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub
End Module
