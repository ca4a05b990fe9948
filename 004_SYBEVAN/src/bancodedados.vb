Option Compare Text

Imports Google.Apis.Drive.v3
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SQLite

Partial Module bancodedados
    Private Const MaxMRU = 22
    Private Const NotFound = -1
    Private Const NoMRUs = -1
    Private ReadOnly MRUCount As Long
    ''' <summary>
    ''' The database password is read from the settings once, when the module is first used, and
    ''' goes into every connection string built below and into CreateAccessDatabase.
    ''' </summary>
    Private ReadOnly SenhaBanco As String = My.Settings.SenhaBanco
    Public cCaminho As String = Application.StartupPath
    Public cBancoAntigo As String = cCaminho & "\sybevan.mdb"
    Public ArquivoBancoDadosRemotoAntigo As String = cCaminho & "\remoto.sybevan"
    Public ArquivoBancoDadosRemoto As String = cCaminho & "\remoto.ini"
    ''' <summary>
    ''' Module fields are set in the order they are declared, so this read of the remote config file
    ''' depends on ArquivoBancoDadosRemoto above. cBancoDados and CONNECTION_STRING below depend on
    ''' this value in turn. The empty default means "no remote database configured".
    ''' </summary>
    Public ArquivoBancoDadosInicial As String = modINI.ReadIni(ArquivoBancoDadosRemoto, "Configuracoes", "BancoDadosRemoto", "")
    ''' <summary>
    ''' A blank or whitespace-only ini value falls back to banco.sybevan in the startup folder.
    ''' Otherwise the configured path is used as it is.
    ''' </summary>
    Public cBancoDados As String = IIf(ArquivoBancoDadosInicial.Trim = "", cCaminho & "\banco.sybevan", ArquivoBancoDadosInicial)
    Public cBancoDadosNovo As String = cCaminho & "\novo_banco.sybevan"
    ''' <summary>
    ''' This string is built only once, from the startup value of cBancoDados, so later changes to
    ''' cBancoDados do not reach it. CheckBancoDados rebuilds it for that reason. Engine Type=5
    ''' selects the Jet 4.0 file format.
    ''' </summary>
    Public CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & cBancoDados & ";Jet OLEDB:Database Password=" & SenhaBanco & ";Jet OLEDB:Engine Type=5"
    Public CONNECTION_STRING_NOVO = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & cBancoDadosNovo & ";Jet OLEDB:Database Password=" & SenhaBanco & ";Jet OLEDB:Engine Type=5"
    Public LinkSite As String = My.Settings.LinkSite
    Public CodigoPrograma As String = My.Settings.CodigoPrograma
    Public VerificarOnline As Boolean = False
    Public MostrarEnderecoGuia As Boolean = False
    Public MostrarLocalizacaoTitulo As Boolean = False
    Public MostrarNovidades As Boolean = False
    Public FechaListaDispositivos As Boolean = False
    Public FecharGuiaBotaoMeio As Boolean = False
    Public txtTelnet As String = ""
    Public FormatoLetra As Integer = 0
    Public Estado As Integer = 2
    Public Largura As Integer = 1024
    Public Altura As Integer = 768
    Public PastaBackup As String = ""
    Public PastaExportar As String = ""
    Public PastaImagens As String = ""
    Public BackupOnline As Boolean = False
    Public Finalizar As Boolean = False
    Public Historico As Boolean = False
    Public Minimizar As Boolean = False
    Public IdiomaPadrao As String = Application.StartupPath & "\idiomas\portugues-brasil.xml"
    Public SiglaIdioma As String = "PT-BR"
    Public TituloIdioma As String = "Portugues Brasil"
    Public ProgramaTelnet As String = ""
    Public Redimensionar As String = ""
    ''' <summary>
    ''' This depends on LinkSite and CodigoPrograma being set first, which the declaration order
    ''' ensures.
    ''' </summary>
    Public LinkParaRegistro As String = LinkSite & "/registrar/?idprograma=" & CodigoPrograma
    Public AdministradorLogado As Boolean = False
    Public NomeLogado As String = ""
    Public IdUsuarioLogado As String = "1"
    Public UsuarioLogado As String = ""
    Public EmailLogado As String = ""
    Public BloqueioLogado As Boolean = False
    Public DefineNovaSenhas As Boolean = False
    Public ConectarNoSistema As Boolean = False
    Public lSalvarComputador As Boolean = False
    Public Encriptacao As Cryptografia = New Cryptografia("CHAVE_CRIPTOGRAFIA_PLACEHOLDER")
    Public dTreeViewDock As String = "L"
    Public cAtualizarJanelasAtivas As String = "0"
    Public NomeDeUsuarioMega As String = ""
    Public SenhaDeUsuarioMega As String = ""
    Public NomeDeUsuarioSybevan As String = ""
    Public SenhaDeUsuarioSybevan As String = ""
    Public ChaveDeUsuarioSybevan As String = ""
    Public ArquivoAssociado() As String = Nothing
    Public ExecutaConsultaSQL As String = "1"
    Public MostrarPlayer As Boolean = False
    Public MostrarAtalhos As Boolean = True
    Public MostrarProgramas As Boolean = True
    Public MostrarIdioma As Boolean = False
    Public FecharGuiaBotaoMeioSQL As String = "0"
    Public AbrirAutomaticamenteBanco As String = "0"
    Public UrlXmlGrupos As String = ""
    Public UrlXmlEquipamentos As String = ""
    Public DownloadXmlWeb As Boolean = False
    Public DestinoXmlWeb As String = ""

    Public Function VerificaRegistroSoftwareComercial(SerialKey As String) As Boolean
        ' Mid is 1-based, so this takes the first four characters of the trimmed, upper-cased key.
        ' For example, " 17kt-ab12-p24o" becomes "17KT-AB12-P24O", giving "17KT" here and "P24O"
        ' on the next line, so the function returns True. A key such as "17KT" alone yields "17KT"
        ' on both lines and fails.
        Dim Primeiros As String = Mid(SerialKey.ToUpper.Trim, 1, 4)
        Dim Ultimos As String = Right(SerialKey.ToUpper.Trim, 4)
        If Primeiros = "17KT" And Ultimos = "P24O" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' This sets the given file as the active database and makes sure the file and all expected
    ''' tables exist, creating only what is missing. It then calls CheckCampo and AdicionarGrupos.
    ''' The file must exist before the DoesTableExist checks run against it.
    ''' </summary>
    Public Sub CheckBancoDados(NomeBancoDados As String)
        cBancoDados = NomeBancoDados
        ' The connection string is rebuilt here so that every table check and creation below
        ' targets NomeBancoDados rather than the path used at startup.
        CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & cBancoDados & ";Jet OLEDB:Database Password=" & SenhaBanco & ";Jet OLEDB:Engine Type=5"
        If Not File.Exists(NomeBancoDados) Then
            CriarBanco()
        End If

        If File.Exists(ArquivoBancoDadosRemotoAntigo) Then
            If Not File.Exists(ArquivoBancoDadosRemoto) Then
                ' RenameFile takes only a new name and keeps the file in its folder, so the old
                ' remoto.sybevan becomes exactly ArquivoBancoDadosRemoto. The rename is skipped
                ' when remoto.ini already exists, so an existing remoto.ini is never overwritten.
                My.Computer.FileSystem.RenameFile(ArquivoBancoDadosRemotoAntigo, "remoto.ini")
            End If
        End If

        If Not DoesTableExist("usuarios", CONNECTION_STRING) Then
            CriarTabelaUsuarios()
        End If

        If Not DoesTableExist("configuracoes", CONNECTION_STRING) Then
            CriarTabelaConfiguracoes()
        End If

        If Not DoesTableExist("equipamentos", CONNECTION_STRING) Then
            CriarTabelaEquipamentos()
        End If

        If Not DoesTableExist("grupos", CONNECTION_STRING) Then
            CriarTabelaGrupos()
        End If

        If Not DoesTableExist("logacessos", CONNECTION_STRING) Then
            CriarTabelaLogAcessos()
        End If

        If Not DoesTableExist("programas", CONNECTION_STRING) Then
            CriarTabelaProgramas()
        End If

        If Not DoesTableExist("ultimasconexoes", CONNECTION_STRING) Then
            CriarTabelaUltimasConexoes()
        End If

        If Not DoesTableExist("nuvem", CONNECTION_STRING) Then
            CriarTabelaNuvem()
        End If

        If Not DoesTableExist("favoritos", CONNECTION_STRING) Then
            CriarTabelaFavoritos()
        End If

        If Not DoesTableExist("favoritosCloud", CONNECTION_STRING) Then
            CriarTabelaFavoritosCloud()
        End If

        If Not DoesTableExist("ConexaoSQL", CONNECTION_STRING) Then
            CriarTabelaConexaoSQL()
        End If

        If Not DoesTableExist("webdisk", CONNECTION_STRING) Then
            CriarTabelaWebDisk()
        End If

        CheckCampo()
        AdicionarGrupos()
    End Sub

    ''' <summary>
    ''' An old sybevan.mdb is moved to cBancoDados first, so its data is kept under the current
    ''' name. The Boolean result of CreateAccessDatabase is ignored here.
    ''' </summary>
    Public Sub CriarBanco()
        Idiomas.Traduzir()

        If File.Exists(cBancoAntigo) Then
            File.Move(cBancoAntigo, cBancoDados)
        End If

        CreateAccessDatabase(cBancoDados)
    End Sub

    ''' <summary>
    ''' This creates an empty password-protected Jet 4.0 file through ADOX. It returns True on
    ''' success and False only on a COMException; any other exception propagates to the caller.
    ''' </summary>
    Public Function CreateAccessDatabase(DatabaseFullPath As String) As Boolean
        Dim NewDB As New ADOX.Catalog
        Try
            NewDB.Create("Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & DatabaseFullPath & ";Jet OLEDB:Database Password=" & SenhaBanco & ";Jet OLEDB:Engine Type=5")
            Return True
        Catch ex As System.Runtime.InteropServices.COMException
            Return False
        Finally
            ' Clearing the reference releases the ADOX catalog whether Create succeeded or failed.
            NewDB = Nothing
        End Try
    End Function

    ''' <summary>
    ''' This resets the current database to its default state. If the file exists, the user must
    ''' confirm first; if it is missing, it is simply created.
    ''' </summary>
    Public Sub ExcluirBanco()
        If System.IO.File.Exists(cBancoDados) Then
            ' Only DialogResult.OK continues; any other result leaves the database untouched.
            If Funcoes.TelaMensagem(FrmTelaInicial, "|DBDelete|" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), "Se confirmar, todos os dados serão removidos e a base de dados será restaurada com dados padrão." & vbNewLine & vbNewLine & "Deseja zerar o banco de dados?", True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar") = DialogResult.OK Then
                ' The file must be deleted first so that CheckBancoDados finds it missing and
                ' rebuilds the file and every table from scratch.
                File.Delete(cBancoDados)
                CheckBancoDados(cBancoDados)
                Funcoes.TelaAviso(Idiomas._Sucesso, Idiomas._Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133)
            End If
        Else
            ' With no file present, CheckBancoDados creates it, so no confirmation is needed.
            CheckBancoDados(cBancoDados)
            Funcoes.TelaAviso(Idiomas._Sucesso, "Banco de Dados criado com sucesso!", False, True, "Ok", My.Resources.confirmar64x64, 314, 133)
        End If
    End Sub
End Module
