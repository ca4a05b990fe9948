' Loads the user-interface language and screen colours into module-wide public fields that the
' rest of the program reads as plain strings and colours. Traduzir picks the language.
' IdiomaPadraoPerfil supplies a default from the profile INI file, and the row with ID 1 in the
' configuracoes table may override it. The chosen XML file then supplies the flag key, the title
' suffix and the culture name passed to SetCulture. SetCulture reads the colours, fills the text
' fields from the embedded SYBEVAN.Idioma resources and copies some of them onto the forms'
' default instances. InsereBandeiras and AchaBandeira load flag images and look them up by key,
' usually with _Bandeira; Option Compare Text makes = and <> string comparisons in this module
' ignore case.
Option Compare Text

Imports MetroFramework
Imports System.Windows.Forms
Imports System.Globalization
Imports System.Resources
Imports System.Xml.XPath
Imports System.Collections.Specialized

Module Idiomas

    ''' <summary>
    ''' Full path of the language XML file. It starts at the Brazilian Portuguese file in the
    ''' idiomas folder beside the executable, and IdiomaPadraoPerfil or the database row read in
    ''' Traduzir replaces it. Example: with the program started from C:\App this is
    ''' C:\App\idiomas\portugues-brasil.xml.
    ''' </summary>
    Public _IdiomaPadrao As String = Application.StartupPath & "\idiomas\portugues-brasil.xml"
    ''' <summary>
    ''' Culture built by SetCulture from the XML key entry and passed to every GetString call there.
    ''' It is assigned and read only inside SetCulture.
    ''' </summary>
    Dim culture As CultureInfo
    ''' <summary>
    ''' Background and title colours that SetCulture fills from the profile's Aparencia section.
    ''' Until SetCulture has run they hold the default, empty Color value.
    ''' </summary>
    Public _CorFundoTela, _CorTituloTela As System.Drawing.Color
    ''' <summary>
    ''' Window title text. Traduzir rebuilds it from the XML nameprogram entry; until then it uses
    ''' the assembly's product name.
    ''' </summary>
    Public _NomeDoPrograma As String = "SYBEVAN - " & Application.ProductName
    ''' <summary>
    ''' Flag image key. IdiomaPadraoPerfil sets it in lowercase and Traduzir may replace it with the
    ''' XML icon entry. AchaBandeira matches it against image keys without regard to case, so the
    ''' uppercase starting value still finds a lowercase key.
    ''' </summary>
    Public _Bandeira As String = "BR"
    ''' <summary>
    ''' Localized text fields. Each holds an empty string until SetCulture assigns it from
    ''' GetString. GetString returns Nothing when no resource level has the key, so after a missing
    ''' key a field holds Nothing rather than an empty string.
    ''' </summary>
    Public _Favorito As String = "", _SelecionarUmRegistro As String = "", _Pasta As String = "", _CliqueTagEditar As String = "", _SelecionePasta As String = ""
    Public _MensagemPushNotification As String = "", _AdicionarWizard As String = "", _NaoExibirRolagem As String = ""
    Public _InformeUmServidor As String = "", _ErradoBancoDados As String = "", _InformeBancoDados As String = "", _BotaoDireitoDetalhes As String = "", _DuploCliqueAbrir As String = "", _MaisInformacoesBotao As String = "", _Arquivo As String = ""
    Public _AlteradoNomePara As String = "", _AlterarDispositivo As String = "", _AlterarImpressora As String = "", _ArquivoCopiado As String = "", _ArquivoRemoteDesktop As String = "", _Plataforma As String = ""
    Public _AtalhoCriadoSucesso As String = "", _Atencao As String = "", _Atualizar As String = "", _AvisoPasta As String = "", _Ajuda As String = "", _Sobre As String = "", _Conteudo As String = "", _AvisoRotinaImportacao As String = ""
    Public _CamposObrigatorios As String = "", _CaracteresInvalidos As String = "", _Conectado As String = "", _ConectadoTelaCheia As String = "", _Conectando As String = "", _DesejaSalvar As String = "", _Desconectado As String = ""
    Public _DescricaoInvalida As String = "", _DescricaoInvalida1 As String = "", _DesejaExcluir As String = "", _DesejaImportar As String = "", _DesejaLimpar As String = "", _DesenvolvidoPor As String = ""
    Public _DigiteAquiNomeGrupo As String = "", _EditeDispositivosImportados As String = "", _Janelas As String = "", _Endereco As String = "", _ErroImportacao1 As String = "", _ErroImportacao2 As String = "", _ErroImportacao3 As String = ""
    Public _ErroImportacao4 As String = "", _ErroImportacao5 As String = "", _Excluir As String = "", _ExcluirGrupo As String = "", _ExportacaoSucesso As String = "", _ExportadoDispositivo As String = "", _ExportadoSucesso As String = ""
    Public _ExportarDispositivos As String = "", _ExportarGrupo As String = "", _ExportarRemoteDesktop As String = "", _GerandoAtalho As String = "", _GrupoExiste As String = "", _ImportacaoEfetuadaSucesso As String = ""
    Public _ImportacaoSucesso As String = "", _IncluirNovoComputador As String = "", _IncluirNovaImpressora As String = "", _IncluirNovoDispositivo As String = "", _InformePastaDestino As String = ""
    Public _Importar As String = "", _JaExiste As String = "", _LimparHistorico As String = "", _ListViewData As String = "", _ListViewEndereco As String = "", _ListViewHistorico As String = "", _ListViewLocalizacao As String = ""
    Public _ListViewTitulo As String = "", _ListViewUsuario As String = "", _Localizacao As String = "", _lvwPrinterImpressora As String = "", _lvwPrinterStatus As String = "", _NaoEncontrado As String = "", _NaoHaConexaoEndereco As String = ""
    Public _Reconectar As String = "", _Nome As String = "", _NomeExiste As String = "", _NoRegistro As String = "", _Novo As String = "", _NovoGrupo As String = "", _Procurar As String = "", _EditarGrupo As String = "", _RemoverGrupo As String = "", _OcorreuErro As String = ""
    Public _OcorreuErroImportacao As String = "", _Ogrupo As String = "", _Confirmar As String = "", _DesejaCancelarFormulario As String = ""
    Public _OGrupo1 As String = "", _QtdeColunaImcompleta As String = "", _RegistroExcluido As String = "", _RegistrosExcluidos As String = "", _RegistroSobre As String = "", _Servidor As String = "", _Sucesso As String = "", _TabPage1Sobre As String = "", _TabPage2Sobre As String = "", _TabPage3Sobre As String = "", _Tipo As String = "", _TitulofrmConsole As String = ""
    Public _TitulofrmHistorico As String = "", _TitulofrmStatusImpressora As String = "", _DesejaCriarNovoIdioma As String = "", _TituloSobre As String = "", _Usuario As String = "", _Versao As String = "", _VersaoSobre As String = "", _Propriedades As String = "", _Renomear As String = "", _Remover As String = "", _Conectar As String = "", _Desconectar As String = "", _TelaCheia As String = "", _Outros As String = ""
    Public _cmbDispositivos As String = "", _BancoDadosCompactadoSucesso As String = "", _RegistroInseridoSucesso As String = "", _selecioneumarquivo As String = ""
    Public _RegistroAlteradoSucesso As String = "", _RegistroExcluidoSucesso As String = "", _ImpossivelAbrirArquivo As String = "", _FecharEstaJanela As String = "", _DesejaLimparHistorico As String = "", _grupo As String = "", _NaoExiste As String = ""
    Public _ErroVerificarAtualizacao As String = "", _UltimaVersao As String = "", _VersaoLocal As String = "", _VersaoOnline As String = "", _VersaoNova As String = "", _IrPaginaAtualizacao As String = "", _VerificandoAtualizacao As String = ""
    Public _ArquivoAjudaNaoExiste As String = "", _CaminhoDestinoImagemNaoExiste As String = "", _VaConfiguracoesImagem As String = "", _ListaComputadores As String = ""
    Public _EntreNomeNovaConexao As String = "", _SelecioneArquivoCSV As String = "", _ImportarActiveDirectory As String = "", _SufixoComputador As String = "", _Dominio As String = "", _Fechar As String = "", _Cancelar As String = "", _Voltar As String = "", _Avancar As String = "", _Filtrar As String = ""
    Public _NovaConexaoRemota As String = "", _InformeArquivoImportado As String = "", _ArquivoInformadoInvalido As String = "", _DuploCliqueSelecionar As String = ""
    Public _Limpar As String = "", _Descricao As String = "", _Imagem As String = "", _Salvar As String = "", _EsteNomeEmUso As String = "", _EnderecoInvalido As String = "", _Geral As String = "", _Tela As String = ""
    Public _Compartilhamento As String = "", _ConfiguracoesSalvasSucesso As String = "", _ReinicieParaTerEfeitos As String = "", _Configuracoes As String = "", _ConfiguracoesLogon As String = "", _Senha As String = "", _Porta As String = ""
    Public _ExibirComo As String = "", _Autenticacao As String = "", _AvisoCaps As String = "", _Visualizar As String = "", _Resolucao As String = "", _SelecioneResolucao As String = "", _Customizada As String = "", _FullRDP As String = "", _Cores As String = ""
    Public _Redimensionar As String = "", _AreaTransferencia As String = "", _Impressoras As String = "", _Discos As String = "", _MoverGrupo As String = "", _Dispositivos As String = "", _Portas As String = "", _Smartcards As String = "", _TocarAudio As String = "", _Largura As String = "", _Altura As String = ""
    Public _ComputadorMensagemDominio As String = "", _ComputadorMensagemServidor As String = "", _ComputadorMensagemUsuario As String = "", _ComputadorMensagemAutentica1 As String = "", _ComputadorMensagemAutentica2 As String = ""
    Public _ComputadorMensagemAutentica3 As String = "", _ComputadorMensagemDisplay As String = "", _TitulofrmAddComputador As String = "", _Memoria As String = "", _MemoriaLivre As String = "", _MenuPlugin As String = "", _TitulofrmCapturarTela As String = ""
    Public _SelecionarTela As String = "", _CapturarTela As String = "", _SalvarImagem As String = "", _CliqueArraste As String = "", _TitulofrmRegistrar As String = "", _RegistroLabel1 As String = "", _RegistroLabel2 As String = ""
    Public _Email As String = "", _Empresa As String = "", _Registrar As String = "", _NaoFoiPossivelCompletar As String = "", _TenteNovamente As String = "", _ObrigadoRegistrar As String = "", _InserirFoto As String = "", _TitulofrmAlterarPerfil As String = ""
    Public _PerfilAlteradoSucesso As String = "", _ParaListarListaComputadores As String = "", _ExibirNoTopo As String = "", _ExibirNoRodape As String = "", _ExibirLateralDireita As String = "", _ExibirLateralEsquerda As String = "", _PersonalizarMenu As String = "", _Separador As String = "", _Historico As String = "", _Preferencias As String = "", _Exportar As String = ""
    Public _SelecionarTodos As String = "", _DesmarcarTodos As String = "", _MostrarOcultarPainel As String = "", _FecharGuiaBotaoMeio As String = "", _MostrarEnderecoGuia As String = "", _Mensagem As String = "", _Salvando As String = "", _Copiando As String = "", _Transferindo As String = "", _Excluindo As String = ""
    Public _Creditos As String = "", _Computadores As String = "", _ConexaoRapida As String = "", _Sair As String = "", _DesejaSair As String = "", _Sim As String = "", _Nao As String = "", _frmFinalizar As String = "", _Nenhum As String = "", _Desabilitado As String = "", _ValidarIP As String = ""
    Public _CancelaNovaImpressora As String = "", _CancelaNovoGrupo As String = "", _CancelaNovoDispositivo As String = "", _CancelaNovoComputador As String = "", _LocalizeGrupoSelecione As String = "", _SelecioneGrupoAntes As String = ""
    Public _DesejaVoltaGrupos As String = "", _DesejaReconectar As String = "", _NovasAlteracoesComputador As String = "", _FecharTodasTabs As String = "", _DesejaFecharTodasJanelas As String = "", _DesejaFecharConexao As String = ""
    Public _VerifiqueSelecionouTabela As String = "", _NaoPossivelExportar As String = "", _LendoTabela As String = "", _ArquivoNaoExiste As String = "", _ProgramaNaoDefinido As String = "", _ConfigurarProgramasExternos As String = ""
    Public _VersaoGratis As String = "", _mensagemerroimportacaogrupo As String = "", _mensagemerroimportacaodispositivos As String = "", _Linha As String = "", _campoembranco As String = "", _lendo As String = "", _autor As String = "", _Traducao As String = ""
    Public _btnMaximize As String = "", _btnRestore As String = "", _DuploCliqueConectar As String = "", _ExcluirConexaoSelecionada As String = "", _ExcluirTodasConexoes As String = "", _UsoComercial As String = "", _UsoGratuito As String = "", _MsgRegistro As String = ""
    Public _InformeUsuario As String = "", _InformeSenha As String = "", _InformeNome As String = "", _InformeEmail As String = "", _DesejaAlterar As String = "", _DesejaBloquearLiberar As String = "", _Bloqueado As String = "", _EsteCampoObrigatorio As String = "", _AcessoNegado As String = ""
    Public _InformePergunta As String = "", _InformeResposta As String = "", _VerificarPorAtualizacoes As String = "", _FormHistoricoUpdate As String = "", _ManutecaoConexao As String = "", _Procurandopor As String = "", _PressioneEnterParaProcurar As String = "", _SubGrupo As String = ""

    ''' <summary>
    ''' Maps the profile's idioma setting to a language code and, as side effects, points
    ''' _IdiomaPadrao and _Bandeira at the matching XML file and flag key. The match is a substring
    ''' test, so any value containing "brazilianportuguese" in any case gives PT-BR, and one
    ''' containing "spanish" gives ES. Everything else, including an empty value, gives EN. The
    ''' returned code is never empty, and Traduzir relies on that to tell a database answer from no
    ''' answer.
    ''' </summary>
    Public Function IdiomaPadraoPerfil() As String
        Dim idioma As String = ""
        Dim IniLang As String = ReadIni(Perfil, "perfil", "idioma", "")
        ' String.Contains is a .NET method that compares ordinally and ignores Option Compare
        ' Text, so the value is lowercased first to make the test case-insensitive. The Portuguese
        ' test runs first, so a value containing both words selects PT-BR.
        If IniLang.ToLower.Contains("brazilianportuguese") Then
            idioma = "PT-BR"
            _IdiomaPadrao = Application.StartupPath & "\idiomas\portugues-brasil.xml"
            _Bandeira = "br"
        ElseIf IniLang.ToLower.Contains("spanish") Then
            idioma = "ES"
            _Bandeira = "es"
            _IdiomaPadrao = Application.StartupPath & "\idiomas\spanish.xml"
        Else
            idioma = "EN"
            _Bandeira = "en"
            _IdiomaPadrao = Application.StartupPath & "\idiomas\english.xml"
        End If
        ' The codes are uppercase (PT-BR, ES, EN). Traduzir only checks whether the code it ends
        ' with is empty.
        Return idioma
    End Function

    ''' <summary>
    ''' Chooses the language and loads it, and must run before any localized field or colour is
    ''' read. The order is: profile default first, then overrides from the database row, then the
    ''' flag, title and culture from whichever XML file _IdiomaPadrao points to, and last
    ''' SetCulture. Worked case: the profile says Spanish, but the configuracoes row with ID 1 holds
    ''' the English file path and code EN. The row wins, so the English file's icon, nameprogram and
    ''' key are used.
    ''' </summary>
    Public Sub Traduzir()
        'Carrega idioma e icone de bandeira

        Dim idioma As String = IdiomaPadraoPerfil()
        ' A failure to open the database or read the row is logged and shown, and the method then
        ' continues with the profile values already set. A missing or unreadable database
        ' therefore does not stop the translation.
        Try
            ' The Using block disposes the connection even when an exception leaves early. The
            ' explicit Close further down is reached only on success.
            Using conexao As New OleDb.OleDbConnection(CONNECTION_STRING)

            Dim sql As String = ""

            conexao.Open()

            ' Only the row with ID 1 holds the application-wide language choice.
            sql = "SELECT * FROM configuracoes WHERE ID = 1"
            Dim cmd As New OleDb.OleDbCommand(sql, conexao)
            Dim sdr As OleDb.OleDbDataReader = cmd.ExecuteReader()

            ' If several rows were returned, the last one read would win. With no row,
            ' _IdiomaPadrao and idioma keep the profile values. A NULL column becomes an empty
            ' string through DBNull.ToString.
            Do While sdr.Read()
                _IdiomaPadrao = sdr("IdiomaPadrao").ToString()
                idioma = sdr("SiglaIdioma").ToString()
            Loop
            sdr.Close()

            conexao.Close()
            End Using
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            TelaAviso(_OcorreuErro, _OcorreuErro & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
        End Try

        ' idioma can be empty only when the row supplied an empty or NULL SiglaIdioma, because
        ' IdiomaPadraoPerfil never returns an empty code. In that case the profile is read again,
        ' overwriting both _IdiomaPadrao and _Bandeira and discarding any path just read from the
        ' row. Otherwise the flag key comes from the chosen XML file. That branch also covers a
        ' failed database read, where the file is still the one the profile chose.
        If idioma = "" Then
            idioma = IdiomaPadraoPerfil()
        Else
            idioma = idioma
            ' The XML icon value replaces the key IdiomaPadraoPerfil set. Its text must equal a
            ' flag PNG file name, ignoring case, for AchaBandeira to find an image.
            _Bandeira = LerArquivoXML(_IdiomaPadrao, "idioma", "icon")
        End If

        ' Read from the same XML file as the flag, so the title and flag always follow the final
        ' value of _IdiomaPadrao.
        Dim nomedolirtopo As String = LerArquivoXML(_IdiomaPadrao, "idioma", "nameprogram")
        ' An empty "nameprogram" entry keeps the product name, so the title always starts with
        ' "SYBEVAN - ". Example: an entry "Gerenciador" gives "SYBEVAN - Gerenciador".
        _NomeDoPrograma = "SYBEVAN - " & IIf(nomedolirtopo = "", Application.ProductName, nomedolirtopo)
        ' The XML key entry is the culture name, such as es-ES. It decides which satellite
        ' resources GetString searches for every text field.
        SetCulture(LerArquivoXML(_IdiomaPadrao, "idioma", "key"))

    End Sub

    ''' <summary>
    ''' Builds the culture, loads the colours, fills each text field from the resources and copies
    ''' some of them straight onto forms. The whole body is one Try block. If any step throws, such
    ''' as an unknown culture name or a form failing to build, the error is logged and every
    ''' assignment after that point is skipped, so those fields keep their earlier values. The PT-BR
    ''' default applies only when the method is called without an argument; Traduzir always passes
    ''' the XML value.
    ''' </summary>
    Public Sub SetCulture(Optional Lang As String = "PT-BR")
        Try
            ' CreateSpecificCulture turns a neutral name such as es into a specific regional
            ' culture and accepts an already specific name as given. An empty string gives the
            ' invariant culture, and an unknown name throws, which sends control to the Catch at
            ' the end.
            culture = CultureInfo.CreateSpecificCulture(Lang)
            ' Resources are looked up under the base name SYBEVAN.Idioma in the assembly that
            ' defines FrmTelaInicial. GetString tries the culture, then its parent, then the
            ' neutral resources. Key matching is case-sensitive by default, so each key below must
            ' match the resource entry exactly.
            Dim resourceManager As ResourceManager = New ResourceManager("SYBEVAN.Idioma", GetType(FrmTelaInicial).Assembly)


            'Lê as cores do perfil
            Dim CorDoFundo As String = ReadIni(Perfil, "Aparencia", "CorFundoTela", "")
            Dim CorDoTitulo As String = ReadIni(Perfil, "Aparencia", "CorTituloTela", "")

            ' An empty background setting means no custom colour, and the background falls back to
            ' RGB 51,51,51. Any other text goes to ConvertToRbg.
            If CorDoFundo = "" Then
                _CorFundoTela = Color.FromArgb(51, 51, 51)
            Else
                _CorFundoTela = ConvertToRbg(CorDoFundo)
            End If

            ' The same rule applies to the title colour, except that the fallback is white.
            If CorDoTitulo = "" Then
                _CorTituloTela = Color.White
            Else
                _CorTituloTela = ConvertToRbg(CorDoTitulo)
            End If

            ' Each assignment below is an independent lookup. A key missing from every resource
            ' level leaves its field Nothing rather than empty, and the following lines still run.
            _Favorito = resourceManager.GetString("Favoritos", culture)
            _SelecionarUmRegistro = resourceManager.GetString("SelecionarUmRegistro", culture)
            _GrupoExiste = resourceManager.GetString("GrupoExiste", culture)
            _SubGrupo = resourceManager.GetString("SubGrupo", culture)
            _Procurandopor = resourceManager.GetString("Procurandopor", culture)
            _PressioneEnterParaProcurar = resourceManager.GetString("PressioneEnterParaProcurar", culture)
            _VerificarPorAtualizacoes = resourceManager.GetString("VerificarPorAtualizacoes", culture)

            _Pasta = resourceManager.GetString("Pasta", culture)
            _SelecionePasta = resourceManager.GetString("SelecionePasta", culture)

            _CliqueTagEditar = resourceManager.GetString("CliqueTagEditar", culture)
            _InformePergunta = resourceManager.GetString("InformePergunta", culture)
            _InformeResposta = resourceManager.GetString("InformeResposta", culture)
            _AcessoNegado = resourceManager.GetString("AcessoNegado", culture)
            _Bloqueado = resourceManager.GetString("Bloqueado", culture)
            _EsteCampoObrigatorio = resourceManager.GetString("EsteCampoObrigatorio", culture)

            _InformeUsuario = resourceManager.GetString("InformeUsuario", culture)
            _InformeSenha = resourceManager.GetString("InformeSenha", culture)
            _InformeNome = resourceManager.GetString("InformeNome", culture)
            _InformeEmail = resourceManager.GetString("InformeEmail", culture)
            _DesejaAlterar = resourceManager.GetString("DesejaAlterar", culture)
            _DesejaBloquearLiberar = resourceManager.GetString("DesejaBloquearLiberar", culture)

            _MensagemPushNotification = resourceManager.GetString("MensagemPushNotification", culture)
            _Traducao = resourceManager.GetString("Traducao", culture)

            _AdicionarWizard = resourceManager.GetString("AdicionarWizard", culture)
            _NaoExibirRolagem = resourceManager.GetString("NaoExibirRolagem", culture)
            _InformeUmServidor = resourceManager.GetString("InformeUmServidor", culture)
            _ErradoBancoDados = resourceManager.GetString("ErradoBancoDados", culture)
            _InformeBancoDados = resourceManager.GetString("InformeBancoDados", culture)
            _BotaoDireitoDetalhes = resourceManager.GetString("BotaoDireitoDetalhes", culture)
            _DuploCliqueAbrir = resourceManager.GetString("DuploCliqueAbrir", culture)
            _mensagemerroimportacaogrupo = resourceManager.GetString("mensagemerroimportacaogrupo", culture)
            _mensagemerroimportacaodispositivos = resourceManager.GetString("mensagemerroimportacaodispositivos", culture)
            _lendo = resourceManager.GetString("lendo", culture)
            _Linha = resourceManager.GetString("Linha", culture)
            _campoembranco = resourceManager.GetString("campoembranco", culture)
            _VersaoGratis = resourceManager.GetString("VersaoGratis", culture)
            _AlteradoNomePara = resourceManager.GetString("AlteradoNomePara", culture)
            _AlterarDispositivo = resourceManager.GetString("AlterarDispositivo", culture)
            _AlterarImpressora = resourceManager.GetString("AlterarImpressora", culture)
            _ArquivoCopiado = resourceManager.GetString("ArquivoCopiado", culture)
            _ArquivoRemoteDesktop = resourceManager.GetString("ArquivoRemoteDesktop", culture)
            _AtalhoCriadoSucesso = resourceManager.GetString("AtalhoCriadoSucesso", culture)
            _Atencao = resourceManager.GetString("Atencao", culture)
            _DesejaCriarNovoIdioma = resourceManager.GetString("DesejaCriarNovoIdioma", culture)
            _MaisInformacoesBotao = resourceManager.GetString("MaisInformacoesBotao", culture)
            _Atualizar = resourceManager.GetString("Atualizar", culture)
            _Plataforma = resourceManager.GetString("Plataforma", culture)
            _AvisoPasta = resourceManager.GetString("AvisoPasta", culture)
            _AvisoRotinaImportacao = resourceManager.GetString("AvisoRotinaImportacao", culture)
            _CaracteresInvalidos = resourceManager.GetString("CaracteresInvalidos", culture)
            _Conectado = resourceManager.GetString("Conectado", culture)
            _ConectadoTelaCheia = resourceManager.GetString("ConectadoTelaCheia", culture)
            _Conectando = resourceManager.GetString("Conectando", culture)
            _Confirmar = resourceManager.GetString("Confirmar", culture)
            ' This resource key is all lowercase. Because lookups are case-sensitive, it must stay
            ' desejasalvar unless the resource entry is renamed to match.
            _DesejaSalvar = resourceManager.GetString("desejasalvar", culture)
            _ConfigurarProgramasExternos = resourceManager.GetString("ConfigurarProgramasExternos", culture)
            _Desconectado = resourceManager.GetString("Desconectado", culture)
            _DescricaoInvalida = resourceManager.GetString("DescricaoInvalida", culture)
            _DescricaoInvalida1 = resourceManager.GetString("DescricaoInvalida1", culture)
            _DesejaExcluir = resourceManager.GetString("DesejaExcluir", culture)
            _DesejaImportar = resourceManager.GetString("DesejaImportar", culture)
            _EditeDispositivosImportados = resourceManager.GetString("EditeDispositivosImportados", culture)
            _Endereco = resourceManager.GetString("Endereco", culture)
            _ErroImportacao1 = resourceManager.GetString("ErroImportacao1", culture)
            _ErroImportacao2 = resourceManager.GetString("ErroImportacao2", culture)
            _ErroImportacao3 = resourceManager.GetString("ErroImportacao3", culture)
            _ErroImportacao4 = resourceManager.GetString("ErroImportacao4", culture)
            _ErroImportacao5 = resourceManager.GetString("ErroImportacao5", culture)
            _Excluir = resourceManager.GetString("Excluir", culture)
            _ExcluirGrupo = resourceManager.GetString("ExcluirGrupo", culture)
            _ExportacaoSucesso = resourceManager.GetString("ExportacaoSucesso", culture)
            _ExportadoDispositivo = resourceManager.GetString("ExportadoDispositivo", culture)
            _ExportadoSucesso = resourceManager.GetString("ExportadoSucesso", culture)
            _ExportarDispositivos = resourceManager.GetString("ExportarDispositivos", culture)
            _ExportarGrupo = resourceManager.GetString("ExportarGrupo", culture)
            _ExportarRemoteDesktop = resourceManager.GetString("ExportarRemoteDesktop", culture)
            _GerandoAtalho = resourceManager.GetString("GerandoAtalho", culture)
            _ImportacaoEfetuadaSucesso = resourceManager.GetString("ImportacaoEfetuadaSucesso", culture)
            _ImportacaoSucesso = resourceManager.GetString("ImportacaoSucesso", culture)
            _Importar = resourceManager.GetString("Importar", culture)
            ' The key differs from the field name here. The same is true for lblVersao,
            ' btnCancelar, LimparToolStripMenuItem, Foto, mnuReconectar, btnMostrarOcultarPainel,
            ' btnSim, btnNao, frmHistorico, Grupo and DesejaFecharConexa. Renaming a field
            ' therefore never changes which resource it reads; only the quoted key does.
            _Configuracoes = resourceManager.GetString("mnuConfiguracoes", culture)
            _Exportar = resourceManager.GetString("Exportar", culture)
            _NovoGrupo = resourceManager.GetString("NovoGrupo", culture)
            _EditarGrupo = resourceManager.GetString("EditarGrupo", culture)
            _RemoverGrupo = resourceManager.GetString("RemoverGrupo", culture)
            _IncluirNovoComputador = resourceManager.GetString("IncluirNovoComputador", culture)
            _IncluirNovaImpressora = resourceManager.GetString("IncluirNovaImpressora", culture)
            _IncluirNovoDispositivo = resourceManager.GetString("IncluirNovoDispositivo", culture)
            _InformePastaDestino = resourceManager.GetString("InformePastaDestino", culture)
            _JaExiste = resourceManager.GetString("JaExiste", culture)
            _Localizacao = resourceManager.GetString("Localizacao", culture)
            _lvwPrinterImpressora = resourceManager.GetString("lvwPrinterImpressora", culture)
            _lvwPrinterStatus = resourceManager.GetString("lvwPrinterStatus", culture)
            _NaoHaConexaoEndereco = resourceManager.GetString("NaoHaConexaoEndereco", culture)
            _Nome = resourceManager.GetString("Nome", culture)
            _NomeExiste = resourceManager.GetString("NomeExiste", culture)
            _OcorreuErro = resourceManager.GetString("OcorreuErro", culture)
            _OcorreuErroImportacao = resourceManager.GetString("OcorreuErroImportacao", culture)
            _Ogrupo = resourceManager.GetString("Ogrupo", culture)
            _MoverGrupo = resourceManager.GetString("MoverGrupo", culture)
            _OGrupo1 = resourceManager.GetString("OGrupo1", culture)
            _QtdeColunaImcompleta = resourceManager.GetString("QtdeColunaImcompleta", culture)
            _RegistroExcluido = resourceManager.GetString("RegistroExcluido", culture)
            _Servidor = resourceManager.GetString("Servidor", culture)
            _Sucesso = resourceManager.GetString("Sucesso", culture)
            _Tipo = resourceManager.GetString("Tipo", culture)
            _TitulofrmStatusImpressora = resourceManager.GetString("TitulofrmStatusImpressora", culture)
            _Usuario = resourceManager.GetString("Usuario", culture)
            _Versao = resourceManager.GetString("lblVersao", culture)
            _Propriedades = resourceManager.GetString("Propriedades", culture)
            _Renomear = resourceManager.GetString("Renomear", culture)
            _Remover = resourceManager.GetString("Remover", culture)
            _Novo = resourceManager.GetString("Novo", culture)
            _Memoria = resourceManager.GetString("Memoria", culture)
            _MemoriaLivre = resourceManager.GetString("MemoriaLivre", culture)
            _Conectar = resourceManager.GetString("Conectar", culture)
            _selecioneumarquivo = resourceManager.GetString("selecioneumarquivo", culture)
            _Desconectar = resourceManager.GetString("Desconectar", culture)
            _TelaCheia = resourceManager.GetString("TelaCheia", culture)
            _ValidarIP = resourceManager.GetString("ValidarIP", culture)
            _Outros = resourceManager.GetString("Outros", culture)
            _Procurar = resourceManager.GetString("Procurar", culture)
            _cmbDispositivos = resourceManager.GetString("cmbDispositivos", culture)
            _BancoDadosCompactadoSucesso = resourceManager.GetString("BancoDadosCompactadoSucesso", culture)
            _RegistroInseridoSucesso = resourceManager.GetString("RegistroInseridoSucesso", culture)
            _RegistroAlteradoSucesso = resourceManager.GetString("RegistroAlteradoSucesso", culture)
            _RegistroExcluidoSucesso = resourceManager.GetString("RegistroExcluidoSucesso", culture)
            _ImpossivelAbrirArquivo = resourceManager.GetString("ImpossivelAbrirArquivo", culture)
            _FecharEstaJanela = resourceManager.GetString("FecharEstaJanela", culture)
            _DesejaLimparHistorico = resourceManager.GetString("DesejaLimparHistorico", culture)
            _grupo = resourceManager.GetString("Grupo", culture)
            _NaoExiste = resourceManager.GetString("NaoExiste", culture)
            _UltimaVersao = resourceManager.GetString("UltimaVersao", culture)
            _VersaoLocal = resourceManager.GetString("VersaoLocal", culture)
            _VersaoOnline = resourceManager.GetString("VersaoOnline", culture)
            _VersaoNova = resourceManager.GetString("VersaoNova", culture)
            _IrPaginaAtualizacao = resourceManager.GetString("IrPaginaAtualizacao", culture)
            _VerificandoAtualizacao = resourceManager.GetString("VerificandoAtualizacao", culture)
            _ArquivoAjudaNaoExiste = resourceManager.GetString("ArquivoAjudaNaoExiste", culture)
            _CaminhoDestinoImagemNaoExiste = resourceManager.GetString("CaminhoDestinoImagemNaoExiste", culture)
            _VaConfiguracoesImagem = resourceManager.GetString("VaConfiguracoesImagem", culture)
            _ListaComputadores = resourceManager.GetString("ListaComputadores", culture)
            _EntreNomeNovaConexao = resourceManager.GetString("EntreNomeNovaConexao", culture)
            _SelecioneArquivoCSV = resourceManager.GetString("SelecioneArquivoCSV", culture)
            _ImportarActiveDirectory = resourceManager.GetString("ImportarActiveDirectory", culture)
            _SufixoComputador = resourceManager.GetString("SufixoComputador", culture)
            _Voltar = resourceManager.GetString("Voltar", culture)
            _Avancar = resourceManager.GetString("Avancar", culture)
            _Filtrar = resourceManager.GetString("Filtrar", culture)
            _Arquivo = resourceManager.GetString("Arquivo", culture)
            _NovaConexaoRemota = resourceManager.GetString("NovaConexaoRemota", culture)
            _Cancelar = resourceManager.GetString("btnCancelar", culture)
            _Dominio = resourceManager.GetString("Dominio", culture)
            _Fechar = resourceManager.GetString("Fechar", culture)
            _FecharTodasTabs = resourceManager.GetString("FecharTodasTabs", culture)
            _InformeArquivoImportado = resourceManager.GetString("InformeArquivoImportado", culture)
            _ArquivoInformadoInvalido = resourceManager.GetString("ArquivoInformadoInvalido", culture)
            _DuploCliqueSelecionar = resourceManager.GetString("DuploCliqueSelecionar", culture)
            _Limpar = resourceManager.GetString("LimparToolStripMenuItem", culture)
            _Descricao = resourceManager.GetString("Descricao", culture)
            _Imagem = resourceManager.GetString("Imagem", culture)
            _Salvar = resourceManager.GetString("Salvar", culture)
            _EsteNomeEmUso = resourceManager.GetString("EsteNomeEmUso", culture)
            _EnderecoInvalido = resourceManager.GetString("EnderecoInvalido", culture)
            _Geral = resourceManager.GetString("Geral", culture)
            _Tela = resourceManager.GetString("Tela", culture)
            _Compartilhamento = resourceManager.GetString("Compartilhamento", culture)
            _DesejaFecharTodasJanelas = resourceManager.GetString("DesejaFecharTodasJanelas", culture)
            _DesejaFecharConexao = resourceManager.GetString("DesejaFecharConexa", culture)
            _VerifiqueSelecionouTabela = resourceManager.GetString("VerifiqueSelecionouTabela", culture)
            _NaoPossivelExportar = resourceManager.GetString("NaoPossivelExportar", culture)
            _ConfiguracoesLogon = resourceManager.GetString("ConfiguracoesLogon", culture)
            _Senha = resourceManager.GetString("Senha", culture)
            _Porta = resourceManager.GetString("Porta", culture)
            _ExibirComo = resourceManager.GetString("ExibirComo", culture)
            _Autenticacao = resourceManager.GetString("Autenticacao", culture)
            _AvisoCaps = resourceManager.GetString("AvisoCaps", culture)
            _Resolucao = resourceManager.GetString("Resolucao", culture)
            _SelecioneResolucao = resourceManager.GetString("SelecioneResolucao", culture)
            _Customizada = resourceManager.GetString("Customizada", culture)
            _FullRDP = resourceManager.GetString("FullRDP", culture)
            _Cores = resourceManager.GetString("Cores", culture)
            _Redimensionar = resourceManager.GetString("Redimensionar", culture)
            _AreaTransferencia = resourceManager.GetString("AreaTransferencia", culture)
            _Impressoras = resourceManager.GetString("Impressoras", culture)
            _Discos = resourceManager.GetString("Discos", culture)
            _Dispositivos = resourceManager.GetString("Dispositivos", culture)
            _Portas = resourceManager.GetString("Portas", culture)
            _Smartcards = resourceManager.GetString("Smartcards", culture)
            _TocarAudio = resourceManager.GetString("TocarAudio", culture)
            _Largura = resourceManager.GetString("Largura", culture)
            _Altura = resourceManager.GetString("Altura", culture)
            _ComputadorMensagemDominio = resourceManager.GetString("ComputadorMensagemDominio", culture)
            _ComputadorMensagemServidor = resourceManager.GetString("ComputadorMensagemServidor", culture)
            _ComputadorMensagemUsuario = resourceManager.GetString("ComputadorMensagemUsuario", culture)
            _ComputadorMensagemAutentica1 = resourceManager.GetString("ComputadorMensagemAutentica1", culture)
            _ComputadorMensagemAutentica2 = resourceManager.GetString("ComputadorMensagemAutentica2", culture)
            _ComputadorMensagemAutentica3 = resourceManager.GetString("ComputadorMensagemAutentica3", culture)
            _ComputadorMensagemDisplay = resourceManager.GetString("ComputadorMensagemDisplay", culture)
            _TitulofrmAddComputador = resourceManager.GetString("TitulofrmAddComputador", culture)
            _TitulofrmCapturarTela = resourceManager.GetString("TitulofrmCapturarTela", culture)
            _SelecionarTela = resourceManager.GetString("SelecionarTela", culture)
            _CapturarTela = resourceManager.GetString("CapturarTela", culture)
            _SalvarImagem = resourceManager.GetString("SalvarImagem", culture)
            _CliqueArraste = resourceManager.GetString("CliqueArraste", culture)
            _TitulofrmRegistrar = resourceManager.GetString("TitulofrmRegistrar", culture)
            _RegistroLabel1 = resourceManager.GetString("RegistroLabel1", culture)
            _RegistroLabel2 = resourceManager.GetString("RegistroLabel2", culture)
            _Email = resourceManager.GetString("Email", culture)
            _Empresa = resourceManager.GetString("Empresa", culture)
            _Registrar = resourceManager.GetString("Registrar", culture)
            _NaoFoiPossivelCompletar = resourceManager.GetString("NaoFoiPossivelCompletar", culture)
            _TenteNovamente = resourceManager.GetString("TenteNovamente", culture)
            _ObrigadoRegistrar = resourceManager.GetString("ObrigadoRegistrar", culture)
            _TitulofrmAlterarPerfil = resourceManager.GetString("TitulofrmAlterarPerfil", culture)
            _InserirFoto = resourceManager.GetString("Foto", culture)
            _PerfilAlteradoSucesso = resourceManager.GetString("PerfilAlteradoSucesso", culture)
            _ParaListarListaComputadores = resourceManager.GetString("ParaListarListaComputadores", culture)
            _CancelaNovaImpressora = resourceManager.GetString("CancelaNovaImpressora", culture)
            _CancelaNovoGrupo = resourceManager.GetString("CancelaNovoGrupo", culture)
            _CancelaNovoDispositivo = resourceManager.GetString("CancelaNovoDispositivo", culture)
            _CancelaNovoComputador = resourceManager.GetString("CancelaNovoComputador", culture)
            _DesejaCancelarFormulario = resourceManager.GetString("DesejaCancelarFormulario", culture)
            _Nenhum = resourceManager.GetString("Nenhum", culture)
            _Desabilitado = resourceManager.GetString("Desabilitado", culture)
            _ExibirNoTopo = resourceManager.GetString("ExibirNoTopo", culture)
            _ExibirNoRodape = resourceManager.GetString("ExibirNoRodape", culture)
            _ExibirLateralDireita = resourceManager.GetString("ExibirLateralDireita", culture)
            _ExibirLateralEsquerda = resourceManager.GetString("ExibirLateralEsquerda", culture)
            _PersonalizarMenu = resourceManager.GetString("PersonalizarMenu", culture)
            _LendoTabela = resourceManager.GetString("LendoTabela", culture)
            _LocalizeGrupoSelecione = resourceManager.GetString("LocalizeGrupoSelecione", culture)
            _Janelas = resourceManager.GetString("Janelas", culture)
            _Visualizar = resourceManager.GetString("Visualizar", culture)
            _DesejaSair = resourceManager.GetString("DesejaSair", culture)
            _Ajuda = resourceManager.GetString("Ajuda", culture)
            _Sobre = resourceManager.GetString("Sobre", culture)
            _Conteudo = resourceManager.GetString("Conteudo", culture)
            _ArquivoNaoExiste = resourceManager.GetString("ArquivoNaoExiste", culture)
            _ProgramaNaoDefinido = resourceManager.GetString("ProgramaNaoDefinido", culture)
            _Separador = resourceManager.GetString("Separador", culture)
            _ConfiguracoesSalvasSucesso = resourceManager.GetString("ConfiguracoesSalvasSucesso", culture)
            _ReinicieParaTerEfeitos = resourceManager.GetString("ReinicieParaTerEfeitos", culture)
            _Historico = resourceManager.GetString("Historico", culture)
            _Preferencias = resourceManager.GetString("Preferencias", culture)
            _btnMaximize = resourceManager.GetString("btnMaximize", culture)
            _btnRestore = resourceManager.GetString("btnRestore", culture)
            _Reconectar = resourceManager.GetString("mnuReconectar", culture)
            _SelecionarTodos = resourceManager.GetString("SelecionarTodos", culture)
            _DesmarcarTodos = resourceManager.GetString("DesmarcarTodos", culture)
            _MostrarOcultarPainel = resourceManager.GetString("btnMostrarOcultarPainel", culture)
            _FecharGuiaBotaoMeio = resourceManager.GetString("FecharGuiaBotaoMeio", culture)
            _MostrarEnderecoGuia = resourceManager.GetString("MostrarEnderecoGuia", culture)
            _Mensagem = resourceManager.GetString("Mensagem", culture)
            _Salvando = resourceManager.GetString("Salvando", culture)
            _Copiando = resourceManager.GetString("Copiando", culture)
            _Transferindo = resourceManager.GetString("Transferindo", culture)
            _Excluindo = resourceManager.GetString("Excluindo", culture)
            _Creditos = resourceManager.GetString("Creditos", culture)
            _Computadores = resourceManager.GetString("Computadores", culture)
            _ConexaoRapida = resourceManager.GetString("ConexaoRapida", culture)
            _MenuPlugin = resourceManager.GetString("MenuPlugin", culture)
            _Sair = resourceManager.GetString("Sair", culture)
            _frmFinalizar = resourceManager.GetString("frmFinalizar", culture)
            _Sim = resourceManager.GetString("btnSim", culture)
            _Nao = resourceManager.GetString("btnNao", culture)
            _CamposObrigatorios = resourceManager.GetString("CamposObrigatorios", culture)
            _SelecioneGrupoAntes = resourceManager.GetString("SelecioneGrupoAntes", culture)
            _DesejaVoltaGrupos = resourceManager.GetString("DesejaVoltaGrupos", culture)
            _DesejaReconectar = resourceManager.GetString("DesejaReconectar", culture)
            _NovasAlteracoesComputador = resourceManager.GetString("NovasAlteracoesComputador", culture)

            'Historico
            _TitulofrmHistorico = resourceManager.GetString("frmHistorico", culture)
            _ListViewData = resourceManager.GetString("ListViewData", culture)
            _ListViewUsuario = resourceManager.GetString("ListViewUsuario", culture)
            _ListViewHistorico = resourceManager.GetString("ListViewHistorico", culture)
            _ListViewEndereco = resourceManager.GetString("ListViewEndereco", culture)
            _ListViewTitulo = resourceManager.GetString("ListViewTitulo", culture)
            _ListViewLocalizacao = resourceManager.GetString("ListViewLocalizacao", culture)
            _DesejaLimpar = resourceManager.GetString("DesejaLimpar", culture)
            _RegistrosExcluidos = resourceManager.GetString("RegistrosExcluidos", culture)
            _LimparHistorico = resourceManager.GetString("LimparHistorico", culture)
            _NoRegistro = resourceManager.GetString("NoRegistro", culture)
            _DuploCliqueConectar = resourceManager.GetString("DuploCliqueConectar", culture)
            _ExcluirConexaoSelecionada = resourceManager.GetString("ExcluirConexaoSelecionada", culture)
            _ExcluirTodasConexoes = resourceManager.GetString("ExcluirTodasConexoes", culture)
            _UsoComercial = resourceManager.GetString("UsoComercial", culture)
            _UsoGratuito = resourceManager.GetString("UsoGratuito", culture)
            _MsgRegistro = resourceManager.GetString("MsgRegistro", culture)

            _FormHistoricoUpdate = resourceManager.GetString("FormHistoricoUpdate", culture)
            _RegistroSobre = resourceManager.GetString("RegistroSobre", culture)

            'frmFinalizar
            With FrmFinalizar
                ' Form texts are copied from fields assigned above, so these blocks must stay
                ' after those assignments. FrmFinalizar is the VB default instance: using it here
                ' creates that form if it does not exist yet. A separately created instance of the
                ' form would not receive these texts.
                .Text = _frmFinalizar
                ' These two captions go straight from the resources to the controls and are not
                ' kept in any module field, so other code cannot reuse them.
                .lblMensagem.Text = resourceManager.GetString("lblMensagem", culture)
                .chkMostrar.Text = resourceManager.GetString("chkMostrar", culture)
                .btnSim.Text = _Sim
                .btnNao.Text = _Nao
            End With
            'Tela Principal
            With FrmTelaInicial
                ' Labels, menu buttons and tooltips on the main screen take the already-loaded
                ' fields. Changing a field's key above therefore changes these controls as well.
                .lblListaComputadores.Text = _ListaComputadores
                .lblLocalizeGrupoSelecione.Text = _LocalizeGrupoSelecione

                .BotaoMenu1.Text = _Novo
                .btnNovoGrupo.Text = _grupo
                .btnNovoComputador.Text = _Computadores
                .btnNovoImpressora.Text = _Impressoras
                .btnNovoOutros.Text = _Dispositivos
                .btnConfigPreferencias.Text = _Preferencias
                .btnConfigExportar.Text = _Exportar
                .btnConfigImportar.Text = _Importar

                .btnViewHistorico.Text = _Historico
                .btnViewImagens.Text = _CapturarTela

                .btnJanelasFechar.Text = _FecharEstaJanela

                .btnAjudaConteudo.Text = _Conteudo
                .btnAjudaSobre.Text = _Sobre
                .btnAjudaAtualizar.Text = _VerificarPorAtualizacoes

                .lblConexaoRapida.Text = _ConexaoRapida
                .lblPesquisaRapida.Text = _Procurar

                ' Tooltips are attached per control through the form's ToolTip1 component.
                ' SetToolTip replaces any earlier text for that control, so calling SetCulture
                ' again refreshes them instead of stacking them.
                .ToolTip1.SetToolTip(FrmTelaInicial.btnMenuPlugin, _MenuPlugin)
                .ToolTip1.SetToolTip(FrmTelaInicial.btnConexaoRapida, _ConexaoRapida)
                .ToolTip1.SetToolTip(FrmTelaInicial.btnPesquisaRapida, _Procurar)

                .BotaoMenu2.Text = _Configuracoes
                .BotaoMenu3.Text = _Visualizar
                .BotaoMenu5.Text = _Ajuda

                .PropriedadesToolStripMenuItem.Text = _Propriedades
                .ConectarToolStripMenuItem1.Text = _Conectar

            End With
            ' The computer list form gets tooltips only. btnOk reuses the Procurar text, and the
            ' list box explains double-click selection.
            With FrmListaComputadores
                .ToolTip1.SetToolTip(FrmListaComputadores.btnConfirmar, _Confirmar)
                .ToolTip1.SetToolTip(FrmListaComputadores.ListBox1, _DuploCliqueSelecionar)
                .ToolTip1.SetToolTip(FrmListaComputadores.btnOk, _Procurar)
            End With
            ' FrmImpressoras and FrmDispositivos receive the same three texts: the saving label
            ' and the save and delete tooltips.
            With FrmImpressoras
                .lblSalvando.Text = _Salvando
                .ToolTip1.SetToolTip(FrmImpressoras.btnSalvar, _Salvar)
                .ToolTip1.SetToolTip(FrmImpressoras.btnExcluir, _Excluir)
            End With
            With FrmDispositivos
                .lblSalvando.Text = _Salvando
                .ToolTip1.SetToolTip(FrmDispositivos.btnSalvar, _Salvar)
                .ToolTip1.SetToolTip(FrmDispositivos.btnExcluir, _Excluir)
            End With

            With FrmComputadores
                ' The computer form's option labels and tooltips are set here on its default
                ' instance, before the user opens it. They show the loaded language as soon as the
                ' form appears.
                .lblAvisoCaps.Text = _AvisoCaps
                .GroupBox3.Text = _SelecioneResolucao
                .rbCustomizado.Text = _Customizada
                .rbTelaCheia.Text = _TelaCheia
                .chkFullRDP.Text = _FullRDP
                .GroupBox5.Text = _Cores
                .chkAreaTrabalho.Text = _Redimensionar
                .chkAreaTransferencia.Text = _AreaTransferencia
                .chkImpressoras.Text = _Impressoras
                .chkDiscos.Text = _Discos
                .chkDispositivos.Text = _Dispositivos
                .chkPortas.Text = _Portas
                .chkSmartCards.Text = _Smartcards
                .lblTocarAudio.Text = _TocarAudio
                .lblTelaLargura.Text = _Largura
                .lblTelaAltura.Text = _Altura
                .lblSalvando.Text = _Salvando
                .MyToolTip.SetToolTip(FrmComputadores.btnSalvar, _Salvar)
                .MyToolTip.SetToolTip(FrmComputadores.btnExcluir, _Excluir)
                .MyToolTip.SetToolTip(FrmComputadores.btnListaComputadores, _ListaComputadores)
                .MyToolTip.SetToolTip(FrmComputadores.btnPegaIP, _ValidarIP)
                ' The authentication tooltip joins three resource lines with CR+LF to make a
                ' three-line tooltip. A missing key adds an empty line, because VB & treats
                ' Nothing as empty text.
                .MyToolTip.SetToolTip(FrmComputadores.cmbAutentica, _ComputadorMensagemAutentica1 & vbCrLf & _ComputadorMensagemAutentica2 & vbCrLf & _ComputadorMensagemAutentica3)
            End With

            With FrmMensagemAviso
                ' The notice form's background uses the profile colour worked out at the top of
                ' this method, so the colour steps must stay before this block.
                .BackColor = _CorFundoTela
                ' The caption is read again from the Mensagem key instead of from _Mensagem. Both
                ' lookups give the same text.
                .GroupBox1.Text = resourceManager.GetString("Mensagem", culture)
            End With

        Catch ex As Exception
            ' The error is only logged, with no message shown, unlike the database failure in
            ' Traduzir.
            ErrorLogs.Logerrors(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds every PNG in the folder of filePath to ListaImagens, keyed by file name without
    ''' extension, so the language XML files and their flag images must share a folder. Example:
    ''' idiomas\br.png and idiomas\es.png become keys br and es. The list is not cleared first, so a
    ''' second call adds each image again under the same key.
    ''' </summary>
    Public Sub InsereBandeiras(filePath As String, ListaImagens As ImageList)
        ' Only the folder is used, so this fallback just redirects to the default idiomas folder.
        ' If that folder does not exist either, GetFiles throws and nothing here catches it.
        If System.IO.File.Exists(filePath) = False Then filePath = Application.StartupPath & "\idiomas\portugues-brasil.xml"
        ' Obtém o diretório do arquivo XML
        Dim directoryPath As String = System.IO.Path.GetDirectoryName(filePath)

        ' Obtém a lista de todos os arquivos PNG no diretório
        Dim pngFiles As String() = System.IO.Directory.GetFiles(directoryPath, "*.png")

        ' Itera sobre todos os arquivos PNG encontrados
        For Each pngFile As String In pngFiles
            ' Adiciona a imagem à ImageList
            Using imagemArquivo As System.Drawing.Image = System.Drawing.Image.FromFile(pngFile)
                ' Image.FromFile keeps the file open until the image is disposed. Copying into a
                ' new Bitmap lets the Using block release the file while the list keeps its own
                ' image. Replace is case-sensitive, so a file named BR.PNG would keep its
                ' extension in the key.
                ListaImagens.Images.Add(System.IO.Path.GetFileName(pngFile).Replace(".png", ""), New System.Drawing.Bitmap(imagemArquivo))
            End Using
        Next

    End Sub

    ''' <summary>
    ''' Returns a new Bitmap copy of the first image whose key equals Icone without regard to case,
    ''' or Nothing when no key matches. Example: with keys en, es, br and Icone "BR", the counter
    ''' passes 0 and 1 and matches at 2, so Images(2) is copied. The caller owns the returned copy.
    ''' A Nothing Icone throws at the ToLower call.
    ''' </summary>
    Public Function AchaBandeira(ListaImagens As ImageList, Icone As String) As Image
        Dim imagem As Image = Nothing

        Dim i As Integer = 0
        ' Key enumeration and image indexes follow the same order, so the counter i always names
        ' the image whose key is current.
        Dim keys As StringEnumerator = ListaImagens.Images.Keys.GetEnumerator()

        While keys.MoveNext()
            Dim key As String = keys.Current

            ' Lowercasing both sides makes the match case-insensitive; under Option Compare Text
            ' this = would ignore case anyway.
            If key.ToLower = Icone.ToLower Then
                ' A fresh Bitmap is returned so the caller can keep or dispose it without
                ' affecting the image held by the ImageList.
                imagem = New Bitmap(ListaImagens.Images(i))
                Exit While
            End If

            ' i advances only after a miss, so it stays equal to the position of the next key
            ' read.
            i += 1
        End While

        ' Nothing comes back when the list is empty or no key matched, so callers must check
        ' before assigning or drawing the image.
        Return imagem

    End Function

End Module
