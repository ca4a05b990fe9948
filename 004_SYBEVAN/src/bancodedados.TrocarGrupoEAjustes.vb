' Reads and writes the grupos, equipamentos, configuracoes and conexaosql tables through OleDb,
' and each routine opens its own connection from CONNECTION_STRING. Read routines either return a
' value, fill module-level settings variables or fill a ComboBox. The update routines have no Try
' block, so their exceptions reach the caller. The other routines log through ErrorLogs.Logerrors,
' and most also show a popup. Registry flags read with GetSetting, keyed by server address, decide
' which equipment columns the adjust routines overwrite. Option Compare Text makes VB string
' comparisons here case-insensitive; it does not affect the SQL.
Option Compare Text

Imports System.Reflection.Assembly
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Net.WebRequestMethods
Imports System.Security.Permissions
Imports MetroFramework
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports Microsoft.Win32

Partial Module bancodedados

    ''' <summary>
    ''' Returns the id of a non-deleted group whose titulo matches. If several rows match, the loop
    ''' leaves the last one read. It returns 0 when nothing matches or when an error was logged and
    ''' shown.
    ''' </summary>
    Function PegarIDGrupo(Titulo As String) As Integer
        PegarIDGrupo = 0
        Try

            Dim strSQL As String
            Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
            Dim DataSQL As String = ""
            cnBanco.Open()
            'Navegação
            strSQL = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND titulo = ? "
            Dim command As New OleDbCommand(strSQL, cnBanco)
            ' OleDb binds ? placeholders by position and ignores the parameter name, so the
            ' AddWithValue calls must follow the order of the ? marks. A Nothing title is sent as
            ' an empty string.
            command.Parameters.AddWithValue("@titulo", If(Titulo, ""))
            Dim rd As OleDbDataReader = command.ExecuteReader()
            Do While rd.Read()
                ' The id column is converted implicitly to Integer on assignment.
                PegarIDGrupo = rd.Item("id")
            Loop
            rd.Close()
            'FECHA A CONEXÃO
            cnBanco.Close()
        Catch ex As System.Exception
            ErrorLogs.Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns SiglaIdioma from configuration row 1. It returns an empty string when that row is
    ''' missing or the query fails. No popup is shown here; the error is only logged.
    ''' </summary>
    Function VersaoIdioma() As String
        VersaoIdioma = ""
        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
        Dim DadosGrupos As New OleDbCommand
        Dim strSQL As String = ""
        Dim Ativar As Boolean = False
        Dim DataSQL As String = ""
        Try
            DadosGrupos.Connection = cnBanco
            DadosGrupos.CommandType = CommandType.Text
            cnBanco.Open()
            strSQL = "SELECT * FROM configuracoes WHERE ID = 1"
            Dim command As New OleDbCommand(strSQL, cnBanco)
            Dim rd As OleDbDataReader = command.ExecuteReader()
            Do While rd.Read()
                VersaoIdioma = rd("SiglaIdioma").ToString
            Loop
            rd.Close()
        Catch ex As System.Exception
            ErrorLogs.Logerrors(ex)
            VersaoIdioma = ""
            Exit Function
        Finally
            ' Finally also runs after the Exit Function in Catch, so the connection is closed on
            ' both paths.
            cnBanco.Close()
        End Try

    End Function

    ''' <summary>
    ''' Writes novoGrupo into the grupo column of the equipamentos row whose id is codigoItem. An id
    ''' with no match updates nothing and raises no error.
    ''' </summary>
    Sub TrocarGrupo(novoGrupo As String, codigoItem As String)
        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)

        Dim DadosUpdate As New OleDbCommand
        Dim strSQL As String = ""

        DadosUpdate.Connection = cnBanco
        DadosUpdate.CommandType = CommandType.Text

        cnBanco.Open()

        strSQL = "UPDATE equipamentos SET grupo = ?  WHERE id = ?"

        DadosUpdate.CommandText = strSQL
        DadosUpdate.Parameters.AddWithValue("@grupo", novoGrupo)
        DadosUpdate.Parameters.AddWithValue("@id", codigoItem)

        DadosUpdate.ExecuteNonQuery()
        cnBanco.Close()
    End Sub

    ''' <summary>
    ''' Writes novoGrupo into grupoprincipal of the grupos row with id codigoItem, following the
    ''' same parameter order as TrocarGrupo.
    ''' </summary>
    Sub TrocarSubGrupo(novoGrupo As String, codigoItem As String)
        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)

        Dim DadosUpdate As New OleDbCommand
        Dim strSQL As String = ""

        DadosUpdate.Connection = cnBanco
        DadosUpdate.CommandType = CommandType.Text

        cnBanco.Open()

        strSQL = "UPDATE grupos SET grupoprincipal = ?  WHERE id = ?"

        DadosUpdate.CommandText = strSQL
        DadosUpdate.Parameters.AddWithValue("@grupoprincipal", novoGrupo)
        DadosUpdate.Parameters.AddWithValue("@id", codigoItem)

        DadosUpdate.ExecuteNonQuery()
        cnBanco.Close()
    End Sub

    Sub AlterarLegenda(Legenda As String, codigoItem As String, Tabela As String, Optional CodigoGrupo As Integer = 0)

        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
        Dim DadosUpdate As New OleDbCommand
        Dim strSQL As String = ""
        DadosUpdate.Connection = cnBanco
        DadosUpdate.CommandType = CommandType.Text
        cnBanco.Open()
        ' The table is chosen only by CodigoGrupo. For example, CodigoGrupo = 5 renames grupos row
        ' codigoItem, while the default 0 renames the equipamentos row. In both cases codigoItem,
        ' not CodigoGrupo, is the id that gets updated.
        If CodigoGrupo > 0 Then
            strSQL = "UPDATE grupos SET titulo = ?  WHERE id = ?"
        Else
            strSQL = "UPDATE equipamentos SET titulo = ?  WHERE id = ?"
        End If
        DadosUpdate.CommandText = strSQL
        DadosUpdate.Parameters.AddWithValue("@titulo", If(Legenda, ""))
        DadosUpdate.Parameters.AddWithValue("@id", codigoItem)
        DadosUpdate.ExecuteNonQuery()
        cnBanco.Close()
    End Sub

    ''' <summary>
    ''' Loads configuration row 1 into module-level variables. If the row is missing, every variable
    ''' keeps its previous value.
    ''' </summary>
    Sub ConsultarConfiguracoes()
        Dim Lista As String = ""
        Dim cnBanco As OleDbConnection = Nothing

        Try
            cnBanco = New OleDbConnection(CONNECTION_STRING)
            cnBanco.Open()
            Lista = "SELECT * FROM configuracoes WHERE ID = 1"
            Dim command As New OleDbCommand(Lista, cnBanco)
            Dim rd As OleDbDataReader = command.ExecuteReader()
            Do While rd.Read()
                Estado = rd("Estado").ToString
                Largura = rd("Largura").ToString
                Altura = rd("Altura").ToString
                ' Most flags become True unless the column text is exactly "0". A NULL column
                ' gives "" from ToString, so MinimizaLista NULL yields True.
                FechaListaDispositivos = IIf(rd("MinimizaLista").ToString = "0", False, True)
                FecharGuiaBotaoMeio = IIf(rd("FecharGuiaBotaoMeio").ToString = "0", False, True)
                VerificarOnline = IIf(rd("VerificarOnline").ToString = "0", False, True)
                MostrarEnderecoGuia = IIf(rd("MostrarEnderecoGuia").ToString = "0", False, True)
                MostrarLocalizacaoTitulo = IIf(rd("MostrarLocalizacaoTitulo").ToString = "0", False, True)
                MostrarNovidades = IIf(rd("MostrarNovidades").ToString = "1", True, False)
                PastaExportar = rd("PastaExportar").ToString
                PastaBackup = rd("PastaBackup").ToString
                PastaImagens = rd("PastaImagens").ToString
                BackupOnline = IIf(rd("BackupOnline").ToString = "0", False, True)
                Finalizar = IIf(rd("Finalizar").ToString = "0", False, True)
                Historico = IIf(rd("Historico").ToString = "0", False, True)
                Minimizar = IIf(rd("Minimizar").ToString = "0", False, True)
                IdiomaPadrao = rd("IdiomaPadrao").ToString
                SiglaIdioma = rd("SiglaIdioma").ToString
                TituloIdioma = rd("TituloIdioma").ToString
                ProgramaTelnet = rd("ProgramaTelnet").ToString
                ConectarNoSistema = IIf(rd("conectar").ToString = "1", True, False)
                ' FormatoLetra becomes 0 when NULL, otherwise the raw column value is converted to
                ' the variable's type.
                FormatoLetra = IIf(IsDBNull(rd("FormatoLetra")), 0, rd("FormatoLetra"))

                dTreeViewDock = rd("TreeViewDock").ToString
                cAtualizarJanelasAtivas = rd("AtualizarJanelasAtivas").ToString
                ExecutaConsultaSQL = rd("ExecutaConsultaSQL").ToString
                FecharGuiaBotaoMeioSQL = rd("FecharGuiaBotaoMeioSQL").ToString
                AbrirAutomaticamenteBanco = rd("AbrirAutomaticamenteBanco").ToString
                MostrarPlayer = rd("MostrarPlayer").ToString
                UrlXmlGrupos = rd("UrlXmlGrupos").ToString
                UrlXmlEquipamentos = rd("UrlXmlEquipamentos").ToString
                DownloadXmlWeb = rd("DownloadXmlWeb").ToString
                DestinoXmlWeb = rd("DestinoXmlWeb").ToString
            Loop
            rd.Close()
            'FECHA A CONEXÃO
            cnBanco.Close()
            command.Dispose()
        Catch ex As System.Exception
            ' The connection may already be open when the read fails, so it is closed here before
            ' logging.
            If cnBanco IsNot Nothing Then cnBanco.Close()
            ErrorLogs.Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Exit Sub
        End Try

    End Sub

    Sub AjustaTabelaEquipamentos(ID As String, Servidor As String)

        '#####################################################################################################
        '####################################ATENÇÃO MODULOS CONECTAR#########################################
        '#####################################################################################################
        '### NOVA TABELA
        '### FULLRDP
        '### MINHAAREATRABALHO
        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
        Dim DadosUpdate As New OleDbCommand
        Dim strSQL As String = ""

        Dim _MinhaAreaTrabalho As Boolean = CBool(GetSetting(Application.ProductName, "PC" & Servidor.Replace(".", ""), "MinhaAreaTrabalho", CBool(False)))
        Dim _FullRDP As Boolean = CBool(GetSetting(Application.ProductName, "PC" & Servidor.Replace(".", ""), "FullRDP", CBool(False)))
        Dim MinhaAreaTrabalho As String = ""
        Dim FullRDP As String = ""

        If _MinhaAreaTrabalho Then
            MinhaAreaTrabalho = "1"
        End If
        If _FullRDP Then FullRDP = "1"

        ' The database is touched only when at least one flag is set; otherwise no connection is
        ' opened.
        If MinhaAreaTrabalho = "1" Or FullRDP = "1" Then
            DadosUpdate.Connection = cnBanco
            DadosUpdate.CommandType = CommandType.Text
            cnBanco.Open()
            ' With both flags set, the statement becomes "UPDATE equipamentos SET endereco = ? ,
            ' FullRDP = '1', MinhaAreaTrabalho = '1' WHERE id = ?". A flag that is False leaves
            ' its column as it is; it is never written back as 0.
            strSQL = "UPDATE equipamentos SET endereco   = ? "
            If FullRDP = "1" Then
                strSQL = strSQL & ", FullRDP = '1'"
            End If
            If MinhaAreaTrabalho = "1" Then
                strSQL = strSQL & ", MinhaAreaTrabalho = '1'"
            End If

            strSQL = strSQL & " WHERE id = ?"
            DadosUpdate.CommandText = strSQL
            DadosUpdate.Parameters.AddWithValue("@endereco", Servidor)
            DadosUpdate.Parameters.AddWithValue("@id", ID)
            DadosUpdate.ExecuteNonQuery()
            cnBanco.Close()
        End If

    End Sub

    ''' <summary>
    ''' Applies the same registry-driven update as AjustaTabelaEquipamentos to every non-deleted
    ''' equipment row, using each row's own endereco as the server key.
    ''' </summary>
    Sub AjustaTodosTabelaEquipamentos()

        '#####################################################################################################
        '####################################ATENÇÃO MODULOS CONECTAR#########################################
        '#####################################################################################################
        '### NOVA TABELA
        '### FULLRDP
        '### MINHAAREATRABALHO

        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
        cnBanco.Open()
        Dim Lista As String = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N'"
        Dim command As New OleDbCommand(Lista, cnBanco)
        Dim rd As OleDbDataReader = command.ExecuteReader()

        ' Each update runs on the same connection while this reader is still open, with a fresh
        ' command per row so that parameters do not pile up.
        Do While rd.Read()
            Dim ID As String = rd("id").ToString
            Dim Servidor As String = rd("endereco").ToString

            Dim DadosUpdate As New OleDbCommand
            Dim strSQL As String = ""

            Dim _MinhaAreaTrabalho As Boolean = CBool(GetSetting(Application.ProductName, "PC" & Servidor.Replace(".", ""), "MinhaAreaTrabalho", CBool(False)))
            Dim _FullRDP As Boolean = CBool(GetSetting(Application.ProductName, "PC" & Servidor.Replace(".", ""), "FullRDP", CBool(False)))
            Dim MinhaAreaTrabalho As String = ""
            Dim FullRDP As String = ""

            If _MinhaAreaTrabalho Then
                MinhaAreaTrabalho = "1"
            End If
            If _FullRDP Then FullRDP = "1"

            If MinhaAreaTrabalho = "1" Or FullRDP = "1" Then
                DadosUpdate.Connection = cnBanco
                DadosUpdate.CommandType = CommandType.Text
                strSQL = "UPDATE equipamentos SET endereco   = ? "
                If FullRDP = "1" Then
                    strSQL = strSQL & ", FullRDP = '1'"
                End If
                If MinhaAreaTrabalho = "1" Then
                    strSQL = strSQL & ", MinhaAreaTrabalho = '1'"
                End If

                strSQL = strSQL & " WHERE id = ?"
                DadosUpdate.CommandText = strSQL
                DadosUpdate.Parameters.AddWithValue("@endereco", Servidor)
                DadosUpdate.Parameters.AddWithValue("@id", ID)
                DadosUpdate.ExecuteNonQuery()
            End If
        Loop
        rd.Close()
        'FECHA A CONEXÃO
        cnBanco.Close()
        command.Dispose()
    End Sub

    ''' <summary>
    ''' Returns a two-slot array for the equipment row: index 0 holds altura and index 1 holds
    ''' largura.
    ''' </summary>
    Function VerificaDimensao(ID As String) As String()

        Dim Dimensao(1) As String

        'Abrindo o Banco
        Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
        cnBanco.Open()
        Dim Lista As String = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = ?"
        Dim command As New OleDbCommand(Lista, cnBanco)
        command.Parameters.AddWithValue("@id", ID)
        Dim rd As OleDbDataReader = command.ExecuteReader()
        Do While rd.Read()
            ' An empty or NULL column gives 0, stored as "0". If no row matches, both slots stay
            ' Nothing.
            Dimensao(0) = IIf(rd("altura").ToString = "", 0, rd("altura"))
            Dimensao(1) = IIf(rd("largura").ToString = "", 0, rd("largura"))
        Loop
        rd.Close()
        'FECHA A CONEXÃO
        cnBanco.Close()
        command.Dispose()
        Return Dimensao

    End Function

    ''' <summary>
    ''' A _Tipo outside 0–3 returns the text unchanged.
    ''' </summary>
    Function FormatarTexto(_Texto As String, _Tipo As Integer) As String
        'Tipo 
        '0 = Primeira Letra Maiuscula
        '1 = Tudo maiúsculo
        '2 = Tudo Mínusculo
        '3 = Primera Letra de Cada Palavra Maiúscula
        Dim Texto As String = _Texto
        ' In VB, Nothing compares equal to String.Empty, so a Nothing input is returned as Nothing
        ' before any Substring call.
        If _Texto = String.Empty Then Return Texto

        Try

            If _Tipo = 0 Then
                ' Upper-cases the first character and lower-cases the rest, so "rELATORIO" becomes
                ' "Relatorio".
                Texto = _Texto.Substring(0, 1).ToUpper & _Texto.Substring(1).ToLower
            ElseIf _Tipo = 1 Then
                Texto = _Texto.ToUpper
            ElseIf _Tipo = 2 Then
                Texto = _Texto.ToLower
            ElseIf _Tipo = 3 Then
                ' ProperCase capitalises each word, so "ola mundo" becomes "Ola Mundo".
                Texto = StrConv(_Texto, VbStrConv.ProperCase)
            End If

            Return Texto
        Catch ex As System.Exception
            ErrorLogs.Logerrors(ex)

            ' On any failure the original text is returned unchanged.
            Return _Texto
        End Try

    End Function

    ''' <summary>
    ''' Fills the combo with the servers saved for the logged-in user and the given connection type,
    ''' sorted by server name. The type is upper-cased before matching.
    ''' </summary>
    Sub PopularConexaoComboServidor(Tipo As String, Combo As ComboBox)
        Try
            Dim cnBanco As New OleDbConnection(CONNECTION_STRING)
            Dim ListaArquivos As New List(Of String)
            cnBanco.Open()
            Dim Lista As String = "Select * FROM conexaosql WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ? AND tipo = ? ORDER BY servidor "
            Dim command As New OleDbCommand(Lista, cnBanco)
            command.Parameters.AddWithValue("@usuario", IdUsuarioLogado)
            command.Parameters.AddWithValue("@tipo", Tipo.ToUpper)
            Dim rd As OleDbDataReader = command.ExecuteReader()
            ' The combo is cleared only after the query succeeded, so a failed query leaves its
            ' old items in place.
            Combo.Items.Clear()
            ' The first two entries are always a blank item and "<novo>", so saved servers start
            ' at index 2. Each server item carries the row id as its second argument.
            Combo.Items.Add(New ComboTagLista("", "", Nothing))
            Combo.Items.Add(New ComboTagLista("<novo>", "", Nothing))
            Do While rd.Read()
                Combo.Items.Add(New ComboTagLista(rd("servidor").ToString, rd("id").ToString, Nothing))
                ListaArquivos.Add(rd("servidor").ToString)
            Loop
            Combo.Refresh()
            Combo.DisplayMember = "STYLE"
            Combo.ValueMember = "STYLE"
            Combo.DropDownStyle = ComboBoxStyle.DropDown
            Combo.AutoCompleteMode = AutoCompleteMode.Suggest
            ' DropDown style with Suggest mode lets the user type a name, and the suggestions come
            ' from the items just added.
            Combo.AutoCompleteSource = AutoCompleteSource.ListItems
            rd.Close()
            'FECHA A CONEXÃO
            cnBanco.Close()
        Catch ex As System.Exception
            ErrorLogs.Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Casts sender to ToolStripMenuItem, so it must be attached only to menu items. It lists the
    ''' databases for BancoConexao on FrmEditorSQL and puts that name on the button. It then opens
    ''' the connection identified by the clicked item's Name.
    ''' </summary>
    Private Sub ListaServidores_Click(sender As Object, e As EventArgs)
        Dim _ListaSubItens As ToolStripMenuItem = sender
        FrmEditorSQL.MostrarBancosServidor(BancoConexao)
        FrmEditorSQL.BtnBancos.Text = BancoConexao
        FrmEditorSQL.AbrirConexao(_ListaSubItens.Name)
    End Sub

End Module
