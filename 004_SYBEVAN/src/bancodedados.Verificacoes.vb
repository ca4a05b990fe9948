Option Compare Text

Imports System.IO
Imports System.Data.OleDb

Partial Module bancodedados

#Region "Conexao"

#Region "Verificacoes"

    ''' <summary>
    ''' Writes the Aba value into the aba column of the row whose id equals ID in the table named by
    ''' Tabela. The table name is placed straight into the SQL text, so it must be a real table that
    ''' has both aba and id columns. When no row matches, the update changes nothing and raises no
    ''' error.
    ''' </summary>
    Public Sub GravarTab(Tabela As String, ID As Integer, Aba As Integer)
        Dim banco As New OleDbConnection(CONNECTION_STRING)
        Dim cmd As New OleDbCommand
        Dim sql As String = ""
        Try
            cmd.Connection = banco
            cmd.CommandType = CommandType.Text
            banco.Open()
            sql = "UPDATE " & Tabela & " SET "
            sql = sql & " aba = " & Aba & " "
            sql = sql & " WHERE id =" & ID
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            banco.Close()
        Catch ex As Exception
            ' Failures are logged first and then shown in a popup. The method returns normally
            ' afterwards, so the caller cannot tell whether the update happened.
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        Finally
            ' Close runs here whether or not the Try block finished. Calling Close on a connection
            ' that is already closed does nothing, so the earlier Close in the Try block does no
            ' harm.
            banco.Close()
        End Try
    End Sub

    Public Function MostrarDetalhesComputador(ID As Integer)
        Dim banco As New OleDbConnection(CONNECTION_STRING)
        Dim sql As String = ""
        Dim retorno = ""
        Try
            banco.Open()
            sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            ' If several rows matched, each one overwrites retorno and the last row wins. If no
            ' row matched, or an error was caught, the result stays the empty string.
            While leitor.Read
                ' The labels come from Idiomas, so the caption text follows the current language.
                ' The user part is joined as dominio & "\" & usuario. For example, dominio "CORP"
                ' and usuario "ana" give "CORP\ana".
                retorno = Idiomas._Nome & ": " & leitor.Item("titulo").ToString & vbCrLf & Idiomas._Endereco & ": " & leitor.Item("endereco").ToString & vbCrLf & Idiomas._Localizacao & ": " & leitor.Item("localizacao").ToString & vbCrLf & Idiomas._Usuario & ": " & leitor.Item("dominio").ToString & "\" & leitor.Item("usuario").ToString
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        Finally
            banco.Close()
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Refills the given ComboBox with every grupos row whose D_E_L_E_T_ is 'N', ordered by titulo.
    ''' Each item is a ComboTagLista built from the title and the id text.
    ''' </summary>
    Public Sub MostrarGrupos(ComboGrupos As ComboBox)
        Dim banco As New OleDbConnection(CONNECTION_STRING)
        Dim sql As String = ""
        Try
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' ORDER BY titulo"
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            ' Clearing the list before adding items keeps repeated calls from stacking duplicate
            ' entries.
            ComboGrupos.Items.Clear()
            ' The blank entry always sits at index 0, so every real group starts at index 1.
            ComboGrupos.Items.Add(New ComboTagLista("", "", Nothing))
            While leitor.Read
                ComboGrupos.Items.Add(New ComboTagLista(leitor.Item("titulo").ToString, leitor.Item("id").ToString, Nothing))
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        Finally
            banco.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Returns the titulo of the grupos row with this id whose D_E_L_E_T_ is 'N'. It returns the
    ''' empty string when no row matches or an error occurs. There is no declared return type, so
    ''' the value comes back as Object.
    ''' </summary>
    Public Function NomeGrupo(ID As Integer)
        Dim retorno = ""
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = leitor.Item("titulo").ToString
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Returns the grupo of an equipamentos row. When the row stores 0, or when no row matches, the
    ''' equipment's own ID is returned instead. For example, equipment 8 with grupo 3 gives 3, and
    ''' equipment 9 with grupo 0 gives 9.
    ''' </summary>
    Public Function BuscarGrupo(ID As Integer) As Integer
        Dim retorno = ID
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT grupo FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                If leitor.Item("grupo") = 0 Then
                    retorno = ID
                Else
                    ' The grupo value is turned into text here and converted back to Integer when
                    ' it is assigned to retorno. retorno was inferred as Integer from ID.
                    retorno = leitor.Item("grupo").ToString
                End If
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Looks up a grupos row by id and returns its grupoprincipal. When that field is null or 0, or
    ''' when no row matches, the same ID is returned. For example, group 12 with grupoprincipal 3
    ''' gives 3, and group 3 with a null grupoprincipal gives 3.
    ''' </summary>
    Public Function BuscarGrupoPrincipal(ID As Integer) As Integer
        Dim retorno = ID
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                ' IIf evaluates both of its arguments, so the column is always read. IsDBNull maps
                ' a null column to 0 before CInt runs, because CInt on DBNull would fail.
                Dim Acao = CInt(IIf(IsDBNull(leitor.Item("grupoprincipal")), 0, leitor.Item("grupoprincipal")))
                If Acao = 0 Then
                    retorno = ID
                Else
                    ' Here the raw column value is assigned and converted to Integer, while
                    ' BuscarGrupoPrincipalFavoritos assigns the already converted Acao. Both give
                    ' the same number.
                    retorno = leitor.Item("grupoprincipal")
                End If
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Uses the same lookup and the same fallback to ID as BuscarGrupoPrincipal. A null or zero
    ''' grupoprincipal, a missing row, or an error all return the ID passed in.
    ''' </summary>
    Public Function BuscarGrupoPrincipalFavoritos(ID As Integer) As Integer
        Dim retorno = ID
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                Dim Acao = CInt(IIf(IsDBNull(leitor.Item("grupoprincipal")), 0, leitor.Item("grupoprincipal")))
                If Acao = 0 Then
                    retorno = ID
                Else
                    retorno = Acao
                End If
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True only when the active group exists and its grupoprincipal is neither null nor 0.
    ''' A missing row, a null value, a zero value or an error all give False.
    ''' </summary>
    Public Function ExisteGrupoPrincipal(ID As Integer) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read

                ' Null is checked first because the comparison with 0 below needs a non-null
                ' value.
                If IsDBNull(leitor.Item("grupoprincipal")) Then
                    retorno = False
                Else
                    If leitor.Item("grupoprincipal") = 0 Then
                        retorno = False
                    Else
                        retorno = True
                    End If
                End If

            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Returns True if any dispositivos row has exactly this endereco. Unlike the group and
    ''' equipment lookups, this query has no D_E_L_E_T_ filter, so every row counts.
    ''' </summary>
    Public Function ExisteDispositivo(Endereco As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            ' OleDb parameters are positional. The "?" is filled by the first parameter added, and
            ' the name "@endereco" is not used for matching.
            sql = "SELECT * FROM dispositivos WHERE endereco = ?"
            Dim comando As New OleDbCommand(sql, banco)
            ' A Nothing address is sent as the empty string, so it only matches rows whose stored
            ' endereco is empty.
            comando.Parameters.AddWithValue("@endereco", If(Endereco, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Works like ExisteDispositivo but also requires the given grupo. Grupo is text placed into
    ''' the SQL unquoted, so it has to be a numeric literal such as "4".
    ''' </summary>
    Public Function ExisteDispositivoGrupo(Endereco As String, Grupo As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM dispositivos WHERE endereco = ? and grupo = " & Grupo
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@endereco", If(Endereco, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when any active group has this tipo, compared through the single positional
    ''' parameter.
    ''' </summary>
    Public Function ExisteTipoGrupo(Tipo As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND tipo = ? "
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@tipo", If(Tipo, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when an active group with this id exists. ID is a String inserted unquoted, so
    ''' it has to be numeric text. An empty or non-numeric ID makes the query fail, which is caught,
    ''' and the result is False.
    ''' </summary>
    Public Function ExisteGrupo(ID As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Same existence check as ExisteGrupo, but against the webdisk table.
    ''' </summary>
    Public Function ExisteWebDisk(ID As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM webdisk WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when an active group has exactly this titulo. How letter case is compared
    ''' depends on the database's own text comparison.
    ''' </summary>
    Public Function ExisteTituloGrupo(Titulo As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND titulo = ? "
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@titulo", If(Titulo, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Checks for a duplicate group title within one parent group, comparing titles in upper case.
    ''' With Acao "novo", any other group (id &lt;&gt; ID) under idGrupoPrincipal counts. Any other
    ''' Acao checks only the row with id = ID itself. For example, Nome "Rede", ID 5, parent 2 and
    ''' "novo" find a group 7 titled "REDE" under parent 2 and return True.
    ''' </summary>
    Public Function ExisteNomeGrupo(Nome As String, ID As Integer, Optional idGrupoPrincipal As Integer = 0, Optional Acao As String = "novo") As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            ' Option Compare Text makes this comparison ignore case, so "Novo" or "NOVO" also take
            ' the first branch.
            If Acao = "novo" Then
                sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND ucase(titulo) = ? and id <> " & ID & " and GrupoPrincipal = " & idGrupoPrincipal
            Else
                sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND ucase(titulo) = ? and id = " & ID & " and GrupoPrincipal = " & idGrupoPrincipal
            End If

            Dim comando As New OleDbCommand(sql, banco)
            ' Both sides are upper-cased, with ucase on the column and ToUpper on the input, so
            ' the match ignores case. A Nothing Nome throws here; the error is caught and the
            ' result is False.
            comando.Parameters.AddWithValue("@titulo", Nome.ToUpper)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when an active equipment with this endereco exists in the given grupo.
    ''' </summary>
    Public Function ExisteEquipamento(Grupo As Integer, Endereco As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND grupo = " & Grupo & " and endereco = ?"
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@endereco", If(Endereco, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Grupo 0 drops the group filter and searches every group. Any other value adds a filter
    ''' clause. For example, Grupo 4 appends " and grupo = 4" after the parameter placeholder.
    ''' </summary>
    Public Function ExisteComputador(Endereco As String, Optional Grupo As Integer = 0) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            Dim avulso = If(Grupo = 0, "", " and grupo = " & Grupo)
            sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND endereco = ? " & avulso
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@endereco", If(Endereco, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Detects another active equipment in the same parent group with the same title, ignoring
    ''' case. The id &lt;&gt; ID clause leaves out the equipment being edited, so it is never
    ''' counted as its own duplicate.
    ''' </summary>
    Public Function ExisteNomeEquipamento(Nome As String, ID As Integer, GrupoPai As Integer) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND ucase(titulo) = ? AND grupo = " & GrupoPai & " AND id <> " & ID
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@titulo", Nome.ToUpper)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function



    ''' <summary>
    ''' Returns True only when the telnet column of the active equipment, read as text, is exactly
    ''' "1". Any other value, a null (which reads as empty), a missing row or an error gives False.
    ''' </summary>
    Public Function UsaTelnet(ID As Integer) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT telnet FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & ID
            Dim comando As New OleDbCommand(sql, banco)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                If leitor.Item("telnet").ToString = "1" Then
                    retorno = True
                Else
                    retorno = False
                End If
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Reads ProgramaTelnet from the configuracoes row with ID 1. The stored path is returned only
    ''' when a file exists at that path on disk; otherwise the result is the empty string.
    ''' </summary>
    Public Function ExisteProgramaTelnet() As String
        Dim retorno As String = ""
        Dim banco As New OleDbConnection(CONNECTION_STRING)
        Dim cmd As New OleDbCommand
        Dim sql As String = ""
        Dim Falha As Boolean = False
        Dim Resultado As String = ""
        Try
            cmd.Connection = banco
            cmd.CommandType = CommandType.Text
            banco.Open()
            Dim query1 As String = "SELECT * FROM configuracoes WHERE ID = 1"
            Dim mrc1 As New OleDbCommand(query1, banco)
            Dim ler As OleDbDataReader = mrc1.ExecuteReader
            While ler.Read
                Dim TelnetPath As String = ler.Item("ProgramaTelnet").ToString
                If File.Exists(TelnetPath) Then
                    retorno = TelnetPath
                End If
            End While
            ler.Close()
        Catch ex As Exception
            ' Unlike the other lookups here, this one shows no popup on error. It only logs the
            ' error and returns the empty string.
            ErrorLogs.Logerrors(ex)
            retorno = ""
        Finally
            banco.Close()
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when another user, one whose id differs from ID, has Texto in the column named
    ''' by Campo. Campo is inserted as a column name and ID unquoted, so both must fit the usuarios
    ''' table. No D_E_L_E_T_ filter is applied.
    ''' </summary>
    Public Function ExisteUsuario(Campo As String, Texto As String, ID As String) As Boolean
        Dim retorno As Boolean = False
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM usuarios WHERE " & Campo & " = ? and id <> " & ID
            Dim comando As New OleDbCommand(sql, banco)
            comando.Parameters.AddWithValue("@texto", If(Texto, ""))
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = True
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' Returns the decrypted senha of the user whose usuario, email, pergunta and resposta all
    ''' match. It returns the empty string when nothing matches or an error occurs. If several rows
    ''' match, the last one read wins.
    ''' </summary>
    Public Function ExisteSenhaUsuario(Usuario As String, Email As String, Pergunta As String, Resposta As String) As String
        Dim retorno = ""
        Try
            Dim banco As New OleDbConnection(CONNECTION_STRING)
            Dim sql As String = ""
            banco.Open()
            sql = "SELECT * FROM usuarios WHERE usuario = ? AND email = ? AND pergunta = ? AND lcase(resposta) = ? "
            Dim comando As New OleDbCommand(sql, banco)
            ' usuario and email are lower-cased before encryption, so they only match rows stored
            ' encrypted from lower-case text. If EncryptData returns Nothing, If sends the empty
            ' string instead. A Nothing Usuario or Email throws on ToLower; the error is caught
            ' and the result is the empty string.
            comando.Parameters.AddWithValue("@usuario", If(Encriptacao.EncryptData(Usuario.ToLower), ""))
            comando.Parameters.AddWithValue("@email", If(Encriptacao.EncryptData(Email.ToLower), ""))
            ' pergunta is compared exactly as given, while resposta is lower-cased on both sides
            ' by lcase and ToLower, so the answer match ignores case. The four parameters are
            ' bound by position and must be added in the same order as the placeholders.
            comando.Parameters.AddWithValue("@pergunta", Pergunta)
            comando.Parameters.AddWithValue("@resposta", Resposta.ToLower)
            Dim leitor As OleDbDataReader = comando.ExecuteReader
            While leitor.Read
                retorno = Encriptacao.DecryptData(leitor.Item("senha").ToString)
            End While
            leitor.Close()
            banco.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
        Return retorno
    End Function

#End Region

#End Region

End Module
