Option Compare Text
Module Licensas
    Public PathVirtualStore As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
    ''' <summary>
    ''' Initializers run in order, so PathVirtualStore must be declared first.
    ''' </summary>
    Public PerfilVirtualStore As String = CheckFile(PathVirtualStore, "perfil.ini")
    Public ArquivoPerfilIni As String = Application.StartupPath & "\perfil.ini"
    ''' <summary>
    ''' The per-user copy of the profile wins when it exists; otherwise the file beside the
    ''' executable is used.
    ''' </summary>
    Public Perfil As String = IIf(IO.File.Exists(PerfilVirtualStore) = True, PerfilVirtualStore, ArquivoPerfilIni)
    Public ArquivoINI As String = Application.StartupPath & "\sybevan.ini"
    ''' <summary>
    ''' This starts as the encrypted SRKey already stored in the profile. GerenciarLicenca replaces
    ''' it when a plain key is present.
    ''' </summary>
    Public Registrado As String = ReadIni(Perfil, "Registro", "SRKey", "")
    Public AddonsKey As String = ""

    Public lCloudMega As Boolean = False
    Public lCloudGoogle As Boolean = False
    Public lCloudAmazon As Boolean = False
    Public lCloudDropbox As Boolean = False
    Public lCloudSYBEVAN As Boolean = False
    Public lCloudOneDrive As Boolean = False

    Public lSerialKeyErrado As Boolean = False
    Public lAddonsErrado As Boolean = False
    Public lShowDoacao As Boolean = My.Settings.lDoacao

    Sub GerenciarLicenca()
        'Local para onde o programa foi instalado 
        'C:\Nome_da_Empresa
        Dim Local As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        'Diretorio onde o programa foi instalado
        'C:\Nome_da_Empresa\Nome_do_Programa
        Dim SubLocal As String = Local & "\" & Application.ProductName
        'Arquivo de configuracoes dentro do diretorio onde esta instalado
        Dim ArquivoLocal As String = SubLocal & "\perfil.ini"
        'Diretorio do Virtual Store 
        'C:\Users\Nome_Usuario_Windows\AppData\Local\VirtualStore
        Dim RaizVirtualStore As String = PathVirtualStore & "\VirtualStore"
        'Verificando se o diretorio existe
        If Not IO.Directory.Exists(RaizVirtualStore) Then IO.Directory.CreateDirectory(RaizVirtualStore)
        'Diretorio do Program Files (x86) dentro do virtualstore
        'C:\Users\Nome_Usuario_Windows\AppData\Local\VirtualStore\Program Files (x86)
        Dim VirtualStoreProgramFiles_x86 As String = RaizVirtualStore & "\Program Files (x86)"
        'Verificando se o diretorio existe
        If Not IO.Directory.Exists(VirtualStoreProgramFiles_x86) Then IO.Directory.CreateDirectory(VirtualStoreProgramFiles_x86)
        'Diretorio do programa dentro do Program Files (x86) dentro do virtualstore
        'C:\Local\Nome_Empresa\VirtualStore\Program Files (x86)\Nome_do_Programa
        Dim VirtualPastaPrograma As String = VirtualStoreProgramFiles_x86 & "\" & Application.ProductName
        'Verificando se o diretorio existe
        If Not IO.Directory.Exists(VirtualPastaPrograma) Then IO.Directory.CreateDirectory(VirtualPastaPrograma)
        'Arquivo dentro do programa dentro do Program Files (x86) dentro do virtualstore
        'C:\Local\Nome_Empresa\VirtualStore\Program Files (x86)\Nome_do_Programa\perfil.ini
        If Not IO.File.Exists(VirtualPastaPrograma & "\perfil.ini") Then
            ' This only copies when the per-user file is absent, so an existing per-user profile
            ' is never overwritten. It throws if the installed perfil.ini does not exist.
            IO.File.Copy(ArquivoLocal, VirtualPastaPrograma & "\perfil.ini", True)
        End If

        'Se existe no caminho do virtualstore
        'C:\Local\Nome_Empresa\VirtualStore\Program Files (x86)\Nome_do_Programa\perfil.ini
        'Então verificar se é estão nesse local se não existe, então 
        'o usuário não é administrador
        PerfilVirtualStore = CheckFile(VirtualPastaPrograma, "perfil.ini")
        'Caso a leitura do arquivo de configuração esteja no VirtualStore deve ser lido,
        'pois o usuário não é administrador e não pode gravar o arquivo
        Perfil = IIf(IO.File.Exists(PerfilVirtualStore) = True, PerfilVirtualStore, ArquivoPerfilIni)
        'pegar a chave normal
        Dim TxtSerialKey As String = ReadIni(Perfil, "Registro", "IDKey", "")
        ' Keys are read from Perfil as re-pointed above, so a per-user copy takes precedence.
        Dim TxtAddons As String = ReadIni(Perfil, "Registro", "Addons", "")

        'pegar a chave encriptada
        AddonsKey = ReadIni(Perfil, "Registro", "AdKey", "")

        Dim Msg As String = ""
        Dim Title As String = ""
        Dim botao As String = ""
        Dim icone As String = ""

        ' "<-->" counts as no key, and so does an empty string. In both cases the stored SRKey is
        ' left unchanged.
        If TxtSerialKey <> "" And TxtSerialKey = "<-->" = False Then
            'se a chave existe, gravar a versão criptografada
            Registrado = bancodedados.Encriptacao.EncryptData(TxtSerialKey)
            ' SRKey holds the encrypted form while IDKey keeps the plain one, which lets
            ' ValidaLicenca compare the two.
            WriteIni(Perfil, "Registro", "SRKey", Registrado)
        ElseIf TxtSerialKey = "" Then
            'caso a chave seja nada então não é registrado
        End If
        'gravando o addons normal se existir
        'e gravando o addons criptografado
        If TxtAddons <> "" And TxtAddons = "<-->" = False Then
            ' AddonsKey was read before this write, so it still holds the value the file had when
            ' the method started.
            WriteIni(Perfil, "Registro", "AdKey", bancodedados.Encriptacao.EncryptData(TxtAddons))
        ElseIf TxtAddons = "" Then
            ' An empty add-on value is written back as "basico" and no AdKey is written in this
            ' pass. "<-->" leaves both entries untouched.
            WriteIni(Perfil, "Registro", "Addons", "basico")
        End If
    End Sub

    Public Function ValidaLicenca(ByVal ChaveNormal As String, ByVal ChaveEncriptada As String) As Boolean
        Dim SerialKey As String = ChaveNormal
        ' With Option Compare Text the comparison below ignores case, so keys differing only in
        ' letter case validate.
        Dim DecodeSerial As String = bancodedados.Encriptacao.DecryptData(ChaveEncriptada)
        If SerialKey <> "" AndAlso SerialKey = DecodeSerial Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns an empty string when the profile file does not exist. Nome is replaced by the INI
    ''' value, falling back to the Windows user name. Empresa is only the default when the INI has
    ''' no company.
    ''' </summary>
    Function DadosUsuario(Optional ByVal Nome As String = "", Optional ByVal Empresa As String = "", Optional ByVal Chave As String = "") As String
        Dim UsuarioDominio As String = SystemInformation.UserDomainName
        Dim NomeComputador As String = SystemInformation.ComputerName
        Dim UsuarioLocal As String = SystemInformation.UserName

        Dim EmpresaDoUsuario As String = ""
        Dim ChaveDoUsuario As String = ""
        Dim InfoTexto As String = ""

        If System.IO.File.Exists(Perfil) Then
            Nome = ReadIni(Perfil, "Registro", "Nome", UsuarioLocal)
            EmpresaDoUsuario = ReadIni(Perfil, "Registro", "Empresa", Empresa)
            ChaveDoUsuario = Chave
            ' A wrong serial shows the localized message 10036 instead of the key.
            If lSerialKeyErrado = True Then
                ChaveDoUsuario = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10036")
            End If
            Dim NomeLocal() As String = Nome.Split(CChar(" "))
            Dim EmpresaLocal() As String = EmpresaDoUsuario.Split(CChar(" "))

            InfoTexto = IIf(Nome.Trim = "", "", Idiomas._RegistroSobre & ": " & Nome) & IIf(EmpresaDoUsuario.Trim = "", "", "\" & EmpresaLocal(0)) & vbCrLf &
                        IIf(ChaveDoUsuario.Trim = "", "", "\" & Idiomas._NoRegistro & ": " & ChaveDoUsuario.ToUpper)
            If ChaveDoUsuario.Trim <> "" Then
                ' With a key, the text is the name followed by the first word of the company in
                ' parentheses, then a new line with the key. A company of "Alpha Beta" shows
                ' "(Alpha)".
                InfoTexto = IIf(Nome.Trim = "", "", Idiomas._RegistroSobre & ": " & Nome) &
                        IIf(EmpresaDoUsuario.Trim = "", "", "(" & EmpresaLocal(0) & ")") & vbCrLf &
                        Idiomas._NoRegistro & ": " & ChaveDoUsuario
            Else
                ' Without a key there is a single line, and the first word of the company follows
                ' a backslash.
                InfoTexto = IIf(Nome.Trim = "", "", Idiomas._RegistroSobre & ": " & Nome) &
                            IIf(EmpresaDoUsuario.Trim = "", "", "\" & EmpresaLocal(0))
            End If
        End If

        Return InfoTexto
    End Function
End Module
