Partial Class FrmTelaInicial
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTelaInicial))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PainelConexoes = New System.Windows.Forms.Panel()
        Me.ControleTab = New System.Windows.Forms.TabControl()
        Me.ListaImagens16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Propriedades = New System.Windows.Forms.Panel()
        Me.PainelPropriedades = New System.Windows.Forms.Panel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PainelDispositivos = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.MenuArvore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnGrupoNovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExpandir = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnContrair = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ManutencaoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropriedadesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoverParaDireitaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListaImagens24x24 = New System.Windows.Forms.ImageList(Me.components)
        Me.PainelMenu1 = New System.Windows.Forms.Panel()
        Me.TxtBuscaNode = New System.Windows.Forms.TextBox()
        Me.lblLocalizeGrupoSelecione = New System.Windows.Forms.Label()
        Me.lblListaComputadores = New System.Windows.Forms.Label()
        Me.PainelPin = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PicListaMenuBottom = New System.Windows.Forms.PictureBox()
        Me.PicListaMenu = New System.Windows.Forms.PictureBox()
        Me.PainelStatusBar = New System.Windows.Forms.Panel()
        Me.MenuBarraStatus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OcultarBarraDeStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.FecharTodasAsJanelasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ManutencaoToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPermissaoGrupoCloud = New System.Windows.Forms.Label()
        Me.lnkUsuarioConectado = New System.Windows.Forms.LinkLabel()
        Me.PainelPlugin = New System.Windows.Forms.Panel()
        Me.btnMenuPlugin = New System.Windows.Forms.PictureBox()
        Me.PainelComboPlugin = New System.Windows.Forms.Panel()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.cmbProgramas = New System.Windows.Forms.ComboBox()
        Me.lblPlugin = New System.Windows.Forms.LinkLabel()
        Me.lblAtalhos = New System.Windows.Forms.Label()
        Me.lblGrupoSelecionado = New System.Windows.Forms.Label()
        Me.lblBotaoClicado = New System.Windows.Forms.Label()
        Me.PainelConexaoRapida = New System.Windows.Forms.Panel()
        Me.btnConexaoRapida = New System.Windows.Forms.PictureBox()
        Me.PainelComboConexao = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmbTextoConexao = New System.Windows.Forms.ComboBox()
        Me.lblConexaoRapida = New System.Windows.Forms.LinkLabel()
        Me.PainelBusca = New System.Windows.Forms.Panel()
        Me.btnPesquisaRapida = New System.Windows.Forms.PictureBox()
        Me.MenusPesquisaRapida = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PanelComboPesquisa = New System.Windows.Forms.Panel()
        Me.cmbTextoPesquisa = New System.Windows.Forms.ComboBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblPesquisaRapida = New System.Windows.Forms.LinkLabel()
        Me.BtnIdioma = New System.Windows.Forms.PictureBox()
        Me.picStatus = New System.Windows.Forms.PictureBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelRegistro = New System.Windows.Forms.LinkLabel()
        Me.lblProcessador = New System.Windows.Forms.Label()
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.lblTituloPrograma = New System.Windows.Forms.Label()
        Me.lblWindows = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.MenusFavoritos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuDeMenus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BotaoMenu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNovoGrupo = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNovoComputador = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNovoImpressora = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnNovoOutros = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BotaoMenu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConfigPreferencias = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConfigExportar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConfigImportar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVersionamentoDados = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BotaoMenu3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TelnetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewImagens = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewExterno = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuManutencao = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnJanelasFechar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BotaoMenu5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAjudaConteudo = New System.Windows.Forms.ToolStripMenuItem()
        Me.DicasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAjudaSobre = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAjudaAtualizar = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewHistorico = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReiniciarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuTabs = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropriedadesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FecharTabAtual = New System.Windows.Forms.ToolStripMenuItem()
        Me.FecharTodasTabs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.CapturarTelaAtivaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReconectar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBotaoMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MaximizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MinimizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SobreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistrarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerificarPorAtualizaçãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistóricoDeAtualizaçõesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreferênciasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManutencaoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgramaExternosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CapturarImagensToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnPlayerMp3b = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnPlayMp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnPararMp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuGrupos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.NovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrupoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComputadoresToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressorasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutrosDispositivosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenomearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.MaisDetalhesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportarToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBotaoNovo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GrupoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ComputadoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressorasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutrosDispositivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConfiguraçõesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.VisualizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistóricoDeAcessosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsoleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TelnetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PanelDeDispositivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuBotao = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConectarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalhesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ImagemBotoes = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuBotoes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConectarToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.PropriedadesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcluirToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoverParaOutroGrupoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.FavoritosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerNotification = New System.Windows.Forms.Timer(Me.components)
        Me.ListaImagens64x64 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuIdiomas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ListaBandeiras = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblVersao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblUsuarioConectado = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblBancoEmUso = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnPlugins = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnAtalhosRapidos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnMenuIdiomas = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSDoacao = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TSSDoacaoPagueSeguro = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSSDoacaoPayPal = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnPlayerMp3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnVolumeMin = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnVolumeMax = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerVerificaTabs = New System.Windows.Forms.Timer(Me.components)
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.MenuPlayList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BtnPlay = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnParar = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnAnterior = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnProximo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnMp3Player = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimerMP3 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerMP3Duracao = New System.Windows.Forms.Timer(Me.components)
        Me.MenuAbaConexao = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuAbaConexaoPropriedade = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAbaConexaoTelnet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuAbaConexaoReconectar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuAbaConexaoFechar = New System.Windows.Forms.ToolStripMenuItem()
        Me.WMP1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.BtnNovoGroup = New SYBEVAN.BorderlessFlatButton()
        Me.BtnNovoWebDisk = New SYBEVAN.BorderlessFlatButton()
        Me.BtnNovaImpressora = New SYBEVAN.BorderlessFlatButton()
        Me.BtnNovoServidor = New SYBEVAN.BorderlessFlatButton()
        Me.btnAtualizarLista = New SYBEVAN.BorderlessFlatButton()
        Me.BtnManutencao = New SYBEVAN.BorderlessFlatButton()
        Me.BtnPreferencias = New SYBEVAN.BorderlessFlatButton()
        Me.btnMenu = New SYBEVAN.BorderlessFlatButton()
        Me.Panel1.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.PainelConexoes.SuspendLayout()
        Me.Propriedades.SuspendLayout()
        Me.PainelDispositivos.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.MenuArvore.SuspendLayout()
        Me.PainelMenu1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PicListaMenuBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicListaMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelStatusBar.SuspendLayout()
        Me.MenuBarraStatus.SuspendLayout()
        Me.PainelPlugin.SuspendLayout()
        CType(Me.btnMenuPlugin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelComboPlugin.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelConexaoRapida.SuspendLayout()
        CType(Me.btnConexaoRapida, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelComboConexao.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelBusca.SuspendLayout()
        CType(Me.btnPesquisaRapida, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelComboPesquisa.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnIdioma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.MenuDeMenus.SuspendLayout()
        Me.MenuTabs.SuspendLayout()
        Me.MenuBotaoMenu.SuspendLayout()
        Me.MenuGrupos.SuspendLayout()
        Me.MenuBotaoNovo.SuspendLayout()
        Me.MenuBotao.SuspendLayout()
        Me.MenuBotoes.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuPlayList.SuspendLayout()
        Me.MenuAbaConexao.SuspendLayout()
        CType(Me.WMP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Panel8)
        Me.Panel1.Controls.Add(Me.PainelStatusBar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 35)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Panel1.Size = New System.Drawing.Size(1134, 756)
        Me.Panel1.TabIndex = 0
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.White
        Me.Panel8.BackgroundImage = My.Resources.Resources.wallpaper
        Me.Panel8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel8.Controls.Add(Me.PainelConexoes)
        Me.Panel8.Controls.Add(Me.Propriedades)
        Me.Panel8.Controls.Add(Me.Splitter1)
        Me.Panel8.Controls.Add(Me.PainelDispositivos)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel8.Location = New System.Drawing.Point(0, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(1134, 727)
        Me.Panel8.TabIndex = 4
        '
        'PainelConexoes
        '
        Me.PainelConexoes.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PainelConexoes.Controls.Add(Me.ControleTab)
        Me.PainelConexoes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PainelConexoes.Location = New System.Drawing.Point(253, 0)
        Me.PainelConexoes.Name = "PainelConexoes"
        Me.PainelConexoes.Padding = New System.Windows.Forms.Padding(2, 2, 2, 0)
        Me.PainelConexoes.Size = New System.Drawing.Size(876, 727)
        Me.PainelConexoes.TabIndex = 18
        Me.PainelConexoes.Visible = False
        '
        'ControleTab
        '
        Me.ControleTab.AllowDrop = True
        Me.ControleTab.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.ControleTab.Cursor = System.Windows.Forms.Cursors.Default
        Me.ControleTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControleTab.ImageList = Me.ListaImagens16x16
        Me.ControleTab.ItemSize = New System.Drawing.Size(0, 25)
        Me.ControleTab.Location = New System.Drawing.Point(2, 2)
        Me.ControleTab.Name = "ControleTab"
        Me.ControleTab.Padding = New System.Drawing.Point(10, 5)
        Me.ControleTab.SelectedIndex = 0
        Me.ControleTab.ShowToolTips = True
        Me.ControleTab.Size = New System.Drawing.Size(872, 725)
        Me.ControleTab.TabIndex = 4
        Me.ControleTab.Visible = False
        '
        'ListaImagens16x16
        '
        Me.ListaImagens16x16.ImageStream = CType(resources.GetObject("ListaImagens16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListaImagens16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.ListaImagens16x16.Images.SetKeyName(0, "amazon16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(1, "backup16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(2, "cloud16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(3, "cloudserver16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(4, "computador16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(5, "conexao16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(6, "database116x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(7, "dataserver16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(8, "dropbox16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(9, "email16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(10, "firefox16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(11, "gmail16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(12, "googledrive1616.png")
        Me.ListaImagens16x16.Images.SetKeyName(13, "iexplorer16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(14, "impressora116x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(15, "impressora216x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(16, "internet16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(17, "linux16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(18, "macos16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(19, "mega16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(20, "modem16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(21, "monitor16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(22, "onedrive16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(23, "outlook16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(24, "prompt16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(25, "roteador16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(26, "ubuntun16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(27, "webcam16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(28, "wifi16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(29, "windows16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(30, "yahoo16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(31, "grupo16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(32, "totvs16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(33, "java16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(34, "ibm16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(35, "hp16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(36, "cisco16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(37, "dell16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(38, "erpsap16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(39, "cancel16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(40, "error16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(41, "closewindow316x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(42, "closewindow216x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(43, "closewindow116x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(44, "mega24x24.png")
        Me.ListaImagens16x16.Images.SetKeyName(45, "dropbox24x24.png")
        Me.ListaImagens16x16.Images.SetKeyName(46, "onedrive24x24.png")
        Me.ListaImagens16x16.Images.SetKeyName(47, "googledrive24x24.png")
        Me.ListaImagens16x16.Images.SetKeyName(48, "editorsql16x16.png")
        Me.ListaImagens16x16.Images.SetKeyName(49, "gcrlogo.png")
        Me.ListaImagens16x16.Images.SetKeyName(50, "musica20x20.png")
        Me.ListaImagens16x16.Images.SetKeyName(51, "propriedades.png")
        '
        'Propriedades
        '
        Me.Propriedades.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.Propriedades.Controls.Add(Me.PainelPropriedades)
        Me.Propriedades.Dock = System.Windows.Forms.DockStyle.Right
        Me.Propriedades.Location = New System.Drawing.Point(1129, 0)
        Me.Propriedades.Name = "Propriedades"
        Me.Propriedades.Size = New System.Drawing.Size(250, 727)
        Me.Propriedades.TabIndex = 15
        Me.Propriedades.Visible = False
        '
        'PainelPropriedades
        '
        Me.PainelPropriedades.BackColor = System.Drawing.Color.White
        Me.PainelPropriedades.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PainelPropriedades.Location = New System.Drawing.Point(220, 1)
        Me.PainelPropriedades.Name = "PainelPropriedades"
        Me.PainelPropriedades.Padding = New System.Windows.Forms.Padding(5)
        Me.PainelPropriedades.Size = New System.Drawing.Size(21, 662)
        Me.PainelPropriedades.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.Splitter1.Location = New System.Drawing.Point(250, 0)
        Me.Splitter1.MinExtra = 250
        Me.Splitter1.MinSize = 250
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 727)
        Me.Splitter1.TabIndex = 5
        Me.Splitter1.TabStop = False
        '
        'PainelDispositivos
        '
        Me.PainelDispositivos.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.PainelDispositivos.Controls.Add(Me.Panel10)
        Me.PainelDispositivos.Controls.Add(Me.Panel3)
        Me.PainelDispositivos.Dock = System.Windows.Forms.DockStyle.Left
        Me.PainelDispositivos.Location = New System.Drawing.Point(0, 0)
        Me.PainelDispositivos.Name = "PainelDispositivos"
        Me.PainelDispositivos.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.PainelDispositivos.Size = New System.Drawing.Size(250, 727)
        Me.PainelDispositivos.TabIndex = 4
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.White
        Me.Panel10.Controls.Add(Me.TreeView1)
        Me.Panel10.Controls.Add(Me.PainelMenu1)
        Me.Panel10.Controls.Add(Me.PainelPin)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel10.Location = New System.Drawing.Point(1, 0)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(238, 727)
        Me.Panel10.TabIndex = 0
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.BackColor = System.Drawing.Color.White
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.ContextMenuStrip = Me.MenuArvore
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ForeColor = System.Drawing.Color.Black
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HotTracking = True
        Me.TreeView1.ImageKey = "grupo24x24.png"
        Me.TreeView1.ImageList = Me.ListaImagens24x24
        Me.TreeView1.Indent = 5
        Me.TreeView1.ItemHeight = 32
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 95)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageKey = "grupo24x24.png"
        Me.TreeView1.ShowLines = False
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(238, 532)
        Me.TreeView1.TabIndex = 1
        '
        'MenuArvore
        '
        Me.MenuArvore.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuArvore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnGrupoNovo, Me.ToolStripSeparator15, Me.btnExpandir, Me.btnContrair, Me.ToolStripSeparator17, Me.ManutencaoToolStripMenuItem, Me.ToolStripSeparator20, Me.PropriedadesToolStripMenuItem2, Me.MoverParaDireitaToolStripMenuItem})
        Me.MenuArvore.Name = "MenuArvore"
        Me.MenuArvore.Size = New System.Drawing.Size(175, 178)
        '
        'btnGrupoNovo
        '
        Me.btnGrupoNovo.Image = My.Resources.Resources.newfolder16x16
        Me.btnGrupoNovo.Name = "btnGrupoNovo"
        Me.btnGrupoNovo.Size = New System.Drawing.Size(174, 26)
        Me.btnGrupoNovo.Tag = "10070"
        Me.btnGrupoNovo.Text = "Novo Grupo"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(171, 6)
        '
        'btnExpandir
        '
        Me.btnExpandir.Image = My.Resources.Resources.expand_all16x16
        Me.btnExpandir.Name = "btnExpandir"
        Me.btnExpandir.Size = New System.Drawing.Size(174, 26)
        Me.btnExpandir.Tag = "10071"
        Me.btnExpandir.Text = "Expandir tudo"
        '
        'btnContrair
        '
        Me.btnContrair.Image = My.Resources.Resources.collapse_all16x16
        Me.btnContrair.Name = "btnContrair"
        Me.btnContrair.Size = New System.Drawing.Size(174, 26)
        Me.btnContrair.Tag = "10072"
        Me.btnContrair.Text = "Contrair tudo"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(171, 6)
        '
        'ManutencaoToolStripMenuItem
        '
        Me.ManutencaoToolStripMenuItem.Image = My.Resources.Resources.preferencias_preto16x16
        Me.ManutencaoToolStripMenuItem.Name = "ManutencaoToolStripMenuItem"
        Me.ManutencaoToolStripMenuItem.Size = New System.Drawing.Size(174, 26)
        Me.ManutencaoToolStripMenuItem.Tag = "10079"
        Me.ManutencaoToolStripMenuItem.Text = "Manutenção"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(171, 6)
        '
        'PropriedadesToolStripMenuItem2
        '
        Me.PropriedadesToolStripMenuItem2.Image = My.Resources.Resources.propriedades
        Me.PropriedadesToolStripMenuItem2.Name = "PropriedadesToolStripMenuItem2"
        Me.PropriedadesToolStripMenuItem2.Size = New System.Drawing.Size(174, 26)
        Me.PropriedadesToolStripMenuItem2.Tag = "10051"
        Me.PropriedadesToolStripMenuItem2.Text = "Propriedades"
        '
        'MoverParaDireitaToolStripMenuItem
        '
        Me.MoverParaDireitaToolStripMenuItem.Image = My.Resources.Resources.arrow_right
        Me.MoverParaDireitaToolStripMenuItem.Name = "MoverParaDireitaToolStripMenuItem"
        Me.MoverParaDireitaToolStripMenuItem.Size = New System.Drawing.Size(174, 26)
        Me.MoverParaDireitaToolStripMenuItem.Tag = "10084"
        Me.MoverParaDireitaToolStripMenuItem.Text = "Mover para direita"
        '
        'ListaImagens24x24
        '
        Me.ListaImagens24x24.ImageStream = CType(resources.GetObject("ListaImagens24x24.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListaImagens24x24.TransparentColor = System.Drawing.Color.Transparent
        Me.ListaImagens24x24.Images.SetKeyName(0, "amazon24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(1, "backup124x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(2, "backup224x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(3, "cloud24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(4, "cloudserver24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(5, "computador24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(6, "conexao24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(7, "database124x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(8, "dataserver24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(9, "dropbox24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(10, "email24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(11, "firefox24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(12, "gmail24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(13, "googledrive24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(14, "iexplorer24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(15, "impressora124x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(16, "impressora224x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(17, "impressora324x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(18, "internet24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(19, "linux24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(20, "macos24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(21, "mega24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(22, "modem24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(23, "monitor24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(24, "onedrive24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(25, "outlook24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(26, "prompt24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(27, "roteador24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(28, "ubuntu24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(29, "webcam24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(30, "wifi24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(31, "windows24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(32, "yahoo24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(33, "grupo24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(34, "java24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(35, "ibm24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(36, "hp24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(37, "cisco24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(38, "dell24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(39, "erpsap24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(40, "totvs24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(41, "editorsql24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(42, "robot24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(43, "android_robot_24x24.png")
        '
        'PainelMenu1
        '
        Me.PainelMenu1.BackColor = System.Drawing.Color.White
        Me.PainelMenu1.Controls.Add(Me.TxtBuscaNode)
        Me.PainelMenu1.Controls.Add(Me.lblLocalizeGrupoSelecione)
        Me.PainelMenu1.Controls.Add(Me.lblListaComputadores)
        Me.PainelMenu1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelMenu1.Location = New System.Drawing.Point(0, 0)
        Me.PainelMenu1.Name = "PainelMenu1"
        Me.PainelMenu1.Size = New System.Drawing.Size(238, 95)
        Me.PainelMenu1.TabIndex = 4
        '
        'TxtBuscaNode
        '
        Me.TxtBuscaNode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBuscaNode.ForeColor = System.Drawing.Color.Silver
        Me.TxtBuscaNode.Location = New System.Drawing.Point(7, 69)
        Me.TxtBuscaNode.Name = "TxtBuscaNode"
        Me.TxtBuscaNode.Size = New System.Drawing.Size(227, 20)
        Me.TxtBuscaNode.TabIndex = 2
        Me.TxtBuscaNode.Tag = "10080"
        '
        'lblLocalizeGrupoSelecione
        '
        Me.lblLocalizeGrupoSelecione.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLocalizeGrupoSelecione.ContextMenuStrip = Me.MenuArvore
        Me.lblLocalizeGrupoSelecione.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblLocalizeGrupoSelecione.Location = New System.Drawing.Point(4, 29)
        Me.lblLocalizeGrupoSelecione.Name = "lblLocalizeGrupoSelecione"
        Me.lblLocalizeGrupoSelecione.Size = New System.Drawing.Size(232, 37)
        Me.lblLocalizeGrupoSelecione.TabIndex = 1
        Me.lblLocalizeGrupoSelecione.Tag = "10056"
        Me.lblLocalizeGrupoSelecione.Text = "Localize o grupo e selecione-o"
        '
        'lblListaComputadores
        '
        Me.lblListaComputadores.AutoSize = True
        Me.lblListaComputadores.ContextMenuStrip = Me.MenuArvore
        Me.lblListaComputadores.Font = New System.Drawing.Font("Segoe UI Light", 14.0!)
        Me.lblListaComputadores.Location = New System.Drawing.Point(3, 4)
        Me.lblListaComputadores.Name = "lblListaComputadores"
        Me.lblListaComputadores.Size = New System.Drawing.Size(170, 25)
        Me.lblListaComputadores.TabIndex = 1
        Me.lblListaComputadores.Tag = "10055"
        Me.lblListaComputadores.Text = "Lista de dispositivos"
        '
        'PainelPin
        '
        Me.PainelPin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PainelPin.Location = New System.Drawing.Point(0, 627)
        Me.PainelPin.Name = "PainelPin"
        Me.PainelPin.Size = New System.Drawing.Size(238, 100)
        Me.PainelPin.TabIndex = 5
        Me.PainelPin.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.PicListaMenuBottom)
        Me.Panel3.Controls.Add(Me.PicListaMenu)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(239, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 727)
        Me.Panel3.TabIndex = 2
        '
        'PicListaMenuBottom
        '
        Me.PicListaMenuBottom.BackColor = System.Drawing.Color.White
        Me.PicListaMenuBottom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicListaMenuBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PicListaMenuBottom.Image = My.Resources.Resources.arrow_left
        Me.PicListaMenuBottom.Location = New System.Drawing.Point(0, 711)
        Me.PicListaMenuBottom.Name = "PicListaMenuBottom"
        Me.PicListaMenuBottom.Size = New System.Drawing.Size(10, 16)
        Me.PicListaMenuBottom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicListaMenuBottom.TabIndex = 3
        Me.PicListaMenuBottom.TabStop = False
        '
        'PicListaMenu
        '
        Me.PicListaMenu.BackColor = System.Drawing.Color.White
        Me.PicListaMenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicListaMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.PicListaMenu.Image = My.Resources.Resources.arrow_left
        Me.PicListaMenu.Location = New System.Drawing.Point(0, 0)
        Me.PicListaMenu.Name = "PicListaMenu"
        Me.PicListaMenu.Size = New System.Drawing.Size(10, 16)
        Me.PicListaMenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicListaMenu.TabIndex = 3
        Me.PicListaMenu.TabStop = False
        '
        'PainelStatusBar
        '
        Me.PainelStatusBar.BackColor = System.Drawing.Color.White
        Me.PainelStatusBar.ContextMenuStrip = Me.MenuBarraStatus
        Me.PainelStatusBar.Controls.Add(Me.lblPermissaoGrupoCloud)
        Me.PainelStatusBar.Controls.Add(Me.lnkUsuarioConectado)
        Me.PainelStatusBar.Controls.Add(Me.PainelPlugin)
        Me.PainelStatusBar.Controls.Add(Me.lblAtalhos)
        Me.PainelStatusBar.Controls.Add(Me.lblGrupoSelecionado)
        Me.PainelStatusBar.Controls.Add(Me.lblBotaoClicado)
        Me.PainelStatusBar.Controls.Add(Me.PainelConexaoRapida)
        Me.PainelStatusBar.Controls.Add(Me.PainelBusca)
        Me.PainelStatusBar.Controls.Add(Me.BtnIdioma)
        Me.PainelStatusBar.Controls.Add(Me.picStatus)
        Me.PainelStatusBar.Controls.Add(Me.Panel6)
        Me.PainelStatusBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PainelStatusBar.Location = New System.Drawing.Point(0, 727)
        Me.PainelStatusBar.Name = "PainelStatusBar"
        Me.PainelStatusBar.Size = New System.Drawing.Size(1134, 28)
        Me.PainelStatusBar.TabIndex = 2
        Me.PainelStatusBar.Visible = False
        '
        'MenuBarraStatus
        '
        Me.MenuBarraStatus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBarraStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OcultarBarraDeStatusToolStripMenuItem, Me.ToolStripSeparator9, Me.FecharTodasAsJanelasToolStripMenuItem, Me.ToolStripSeparator18, Me.ManutencaoToolStripMenuItem2})
        Me.MenuBarraStatus.Name = "MenuBarraStatus"
        Me.MenuBarraStatus.Size = New System.Drawing.Size(199, 94)
        '
        'OcultarBarraDeStatusToolStripMenuItem
        '
        Me.OcultarBarraDeStatusToolStripMenuItem.Image = My.Resources.Resources.hide16x16
        Me.OcultarBarraDeStatusToolStripMenuItem.Name = "OcultarBarraDeStatusToolStripMenuItem"
        Me.OcultarBarraDeStatusToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.OcultarBarraDeStatusToolStripMenuItem.Tag = "10063"
        Me.OcultarBarraDeStatusToolStripMenuItem.Text = "Ocultar barra de status"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(195, 6)
        '
        'FecharTodasAsJanelasToolStripMenuItem
        '
        Me.FecharTodasAsJanelasToolStripMenuItem.Image = My.Resources.Resources.fechartodasjanelas
        Me.FecharTodasAsJanelasToolStripMenuItem.Name = "FecharTodasAsJanelasToolStripMenuItem"
        Me.FecharTodasAsJanelasToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.FecharTodasAsJanelasToolStripMenuItem.Tag = "10013"
        Me.FecharTodasAsJanelasToolStripMenuItem.Text = "Fechar todas as janelas"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(195, 6)
        '
        'ManutencaoToolStripMenuItem2
        '
        Me.ManutencaoToolStripMenuItem2.Image = My.Resources.Resources.preferencias_preto16x16
        Me.ManutencaoToolStripMenuItem2.Name = "ManutencaoToolStripMenuItem2"
        Me.ManutencaoToolStripMenuItem2.Size = New System.Drawing.Size(198, 26)
        Me.ManutencaoToolStripMenuItem2.Tag = "10079"
        Me.ManutencaoToolStripMenuItem2.Text = "Manutenção"
        '
        'lblPermissaoGrupoCloud
        '
        Me.lblPermissaoGrupoCloud.Location = New System.Drawing.Point(361, 8)
        Me.lblPermissaoGrupoCloud.Name = "lblPermissaoGrupoCloud"
        Me.lblPermissaoGrupoCloud.Size = New System.Drawing.Size(44, 23)
        Me.lblPermissaoGrupoCloud.TabIndex = 13
        Me.lblPermissaoGrupoCloud.Tag = "10076"
        Me.lblPermissaoGrupoCloud.Text = "Você não tem permissão, iremos redirecionar para a pagina do aplicativo"
        Me.lblPermissaoGrupoCloud.Visible = False
        '
        'lnkUsuarioConectado
        '
        Me.lnkUsuarioConectado.AutoSize = True
        Me.lnkUsuarioConectado.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkUsuarioConectado.Location = New System.Drawing.Point(73, 9)
        Me.lnkUsuarioConectado.Name = "lnkUsuarioConectado"
        Me.lnkUsuarioConectado.Size = New System.Drawing.Size(97, 13)
        Me.lnkUsuarioConectado.TabIndex = 11
        Me.lnkUsuarioConectado.TabStop = True
        Me.lnkUsuarioConectado.Tag = "10075"
        Me.lnkUsuarioConectado.Text = "Usuario conectado"
        '
        'PainelPlugin
        '
        Me.PainelPlugin.Controls.Add(Me.btnMenuPlugin)
        Me.PainelPlugin.Controls.Add(Me.PainelComboPlugin)
        Me.PainelPlugin.Controls.Add(Me.lblPlugin)
        Me.PainelPlugin.Dock = System.Windows.Forms.DockStyle.Right
        Me.PainelPlugin.Location = New System.Drawing.Point(187, 1)
        Me.PainelPlugin.Name = "PainelPlugin"
        Me.PainelPlugin.Size = New System.Drawing.Size(273, 27)
        Me.PainelPlugin.TabIndex = 10
        '
        'btnMenuPlugin
        '
        Me.btnMenuPlugin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMenuPlugin.Image = My.Resources.Resources.plugin24x24
        Me.btnMenuPlugin.Location = New System.Drawing.Point(5, 6)
        Me.btnMenuPlugin.Name = "btnMenuPlugin"
        Me.btnMenuPlugin.Size = New System.Drawing.Size(18, 18)
        Me.btnMenuPlugin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnMenuPlugin.TabIndex = 3
        Me.btnMenuPlugin.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnMenuPlugin, "Plugins")
        '
        'PainelComboPlugin
        '
        Me.PainelComboPlugin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PainelComboPlugin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PainelComboPlugin.Controls.Add(Me.PictureBox5)
        Me.PainelComboPlugin.Controls.Add(Me.cmbProgramas)
        Me.PainelComboPlugin.Location = New System.Drawing.Point(48, 3)
        Me.PainelComboPlugin.Name = "PainelComboPlugin"
        Me.PainelComboPlugin.Size = New System.Drawing.Size(222, 23)
        Me.PainelComboPlugin.TabIndex = 2
        Me.PainelComboPlugin.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.plugin24x24
        Me.PictureBox5.Location = New System.Drawing.Point(1, 1)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 3
        Me.PictureBox5.TabStop = False
        '
        'cmbProgramas
        '
        Me.cmbProgramas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbProgramas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProgramas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbProgramas.FormattingEnabled = True
        Me.cmbProgramas.Location = New System.Drawing.Point(23, 0)
        Me.cmbProgramas.Name = "cmbProgramas"
        Me.cmbProgramas.Size = New System.Drawing.Size(198, 21)
        Me.cmbProgramas.TabIndex = 4
        '
        'lblPlugin
        '
        Me.lblPlugin.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblPlugin.AutoSize = True
        Me.lblPlugin.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblPlugin.LinkColor = System.Drawing.Color.DimGray
        Me.lblPlugin.Location = New System.Drawing.Point(2, 8)
        Me.lblPlugin.Name = "lblPlugin"
        Me.lblPlugin.Size = New System.Drawing.Size(41, 13)
        Me.lblPlugin.TabIndex = 7
        Me.lblPlugin.TabStop = True
        Me.lblPlugin.Tag = "10065"
        Me.lblPlugin.Text = "Plugins"
        Me.lblPlugin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPlugin.Visible = False
        Me.lblPlugin.VisitedLinkColor = System.Drawing.Color.DimGray
        '
        'lblAtalhos
        '
        Me.lblAtalhos.AutoSize = True
        Me.lblAtalhos.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblAtalhos.Location = New System.Drawing.Point(4, 9)
        Me.lblAtalhos.Name = "lblAtalhos"
        Me.lblAtalhos.Size = New System.Drawing.Size(40, 13)
        Me.lblAtalhos.TabIndex = 9
        Me.lblAtalhos.Tag = ""
        Me.lblAtalhos.Text = "Versão"
        '
        'lblGrupoSelecionado
        '
        Me.lblGrupoSelecionado.AutoSize = True
        Me.lblGrupoSelecionado.Location = New System.Drawing.Point(269, 8)
        Me.lblGrupoSelecionado.Name = "lblGrupoSelecionado"
        Me.lblGrupoSelecionado.Size = New System.Drawing.Size(13, 13)
        Me.lblGrupoSelecionado.TabIndex = 8
        Me.lblGrupoSelecionado.Text = "0"
        Me.lblGrupoSelecionado.Visible = False
        '
        'lblBotaoClicado
        '
        Me.lblBotaoClicado.AutoSize = True
        Me.lblBotaoClicado.Location = New System.Drawing.Point(298, 8)
        Me.lblBotaoClicado.Name = "lblBotaoClicado"
        Me.lblBotaoClicado.Size = New System.Drawing.Size(39, 13)
        Me.lblBotaoClicado.TabIndex = 0
        Me.lblBotaoClicado.Text = "Label2"
        Me.lblBotaoClicado.Visible = False
        '
        'PainelConexaoRapida
        '
        Me.PainelConexaoRapida.Controls.Add(Me.btnConexaoRapida)
        Me.PainelConexaoRapida.Controls.Add(Me.PainelComboConexao)
        Me.PainelConexaoRapida.Controls.Add(Me.lblConexaoRapida)
        Me.PainelConexaoRapida.Dock = System.Windows.Forms.DockStyle.Right
        Me.PainelConexaoRapida.Location = New System.Drawing.Point(460, 1)
        Me.PainelConexaoRapida.Name = "PainelConexaoRapida"
        Me.PainelConexaoRapida.Size = New System.Drawing.Size(290, 27)
        Me.PainelConexaoRapida.TabIndex = 6
        Me.PainelConexaoRapida.Visible = False
        '
        'btnConexaoRapida
        '
        Me.btnConexaoRapida.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConexaoRapida.Image = My.Resources.Resources.conexao
        Me.btnConexaoRapida.Location = New System.Drawing.Point(5, 6)
        Me.btnConexaoRapida.Name = "btnConexaoRapida"
        Me.btnConexaoRapida.Size = New System.Drawing.Size(16, 16)
        Me.btnConexaoRapida.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnConexaoRapida.TabIndex = 4
        Me.btnConexaoRapida.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnConexaoRapida, "Conexão Rápida")
        '
        'PainelComboConexao
        '
        Me.PainelComboConexao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PainelComboConexao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PainelComboConexao.Controls.Add(Me.PictureBox1)
        Me.PainelComboConexao.Controls.Add(Me.cmbTextoConexao)
        Me.PainelComboConexao.Location = New System.Drawing.Point(87, 3)
        Me.PainelComboConexao.Name = "PainelComboConexao"
        Me.PainelComboConexao.Size = New System.Drawing.Size(200, 23)
        Me.PainelComboConexao.TabIndex = 2
        Me.PainelComboConexao.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.conexao
        Me.PictureBox1.Location = New System.Drawing.Point(1, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'cmbTextoConexao
        '
        Me.cmbTextoConexao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTextoConexao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextoConexao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbTextoConexao.FormattingEnabled = True
        Me.cmbTextoConexao.Location = New System.Drawing.Point(26, 0)
        Me.cmbTextoConexao.Name = "cmbTextoConexao"
        Me.cmbTextoConexao.Size = New System.Drawing.Size(172, 21)
        Me.cmbTextoConexao.TabIndex = 2
        '
        'lblConexaoRapida
        '
        Me.lblConexaoRapida.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblConexaoRapida.AutoSize = True
        Me.lblConexaoRapida.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblConexaoRapida.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblConexaoRapida.LinkColor = System.Drawing.Color.DimGray
        Me.lblConexaoRapida.Location = New System.Drawing.Point(2, 8)
        Me.lblConexaoRapida.Name = "lblConexaoRapida"
        Me.lblConexaoRapida.Size = New System.Drawing.Size(86, 13)
        Me.lblConexaoRapida.TabIndex = 7
        Me.lblConexaoRapida.TabStop = True
        Me.lblConexaoRapida.Tag = "10041"
        Me.lblConexaoRapida.Text = "Conexão Rápida"
        Me.lblConexaoRapida.Visible = False
        Me.lblConexaoRapida.VisitedLinkColor = System.Drawing.Color.DimGray
        '
        'PainelBusca
        '
        Me.PainelBusca.Controls.Add(Me.btnPesquisaRapida)
        Me.PainelBusca.Controls.Add(Me.PanelComboPesquisa)
        Me.PainelBusca.Controls.Add(Me.lblPesquisaRapida)
        Me.PainelBusca.Dock = System.Windows.Forms.DockStyle.Right
        Me.PainelBusca.Location = New System.Drawing.Point(750, 1)
        Me.PainelBusca.Name = "PainelBusca"
        Me.PainelBusca.Size = New System.Drawing.Size(344, 27)
        Me.PainelBusca.TabIndex = 5
        '
        'btnPesquisaRapida
        '
        Me.btnPesquisaRapida.ContextMenuStrip = Me.MenusPesquisaRapida
        Me.btnPesquisaRapida.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPesquisaRapida.Image = My.Resources.Resources.lupa
        Me.btnPesquisaRapida.Location = New System.Drawing.Point(6, 6)
        Me.btnPesquisaRapida.Name = "btnPesquisaRapida"
        Me.btnPesquisaRapida.Size = New System.Drawing.Size(16, 16)
        Me.btnPesquisaRapida.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnPesquisaRapida.TabIndex = 3
        Me.btnPesquisaRapida.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnPesquisaRapida, "Pesquisa Rápida")
        '
        'MenusPesquisaRapida
        '
        Me.MenusPesquisaRapida.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenusPesquisaRapida.Name = "MenusPesquisaRapida"
        Me.MenusPesquisaRapida.Size = New System.Drawing.Size(61, 4)
        '
        'PanelComboPesquisa
        '
        Me.PanelComboPesquisa.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelComboPesquisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelComboPesquisa.Controls.Add(Me.cmbTextoPesquisa)
        Me.PanelComboPesquisa.Controls.Add(Me.PictureBox2)
        Me.PanelComboPesquisa.Location = New System.Drawing.Point(90, 3)
        Me.PanelComboPesquisa.Name = "PanelComboPesquisa"
        Me.PanelComboPesquisa.Size = New System.Drawing.Size(251, 23)
        Me.PanelComboPesquisa.TabIndex = 2
        Me.PanelComboPesquisa.Visible = False
        '
        'cmbTextoPesquisa
        '
        Me.cmbTextoPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTextoPesquisa.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cmbTextoPesquisa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextoPesquisa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbTextoPesquisa.FormattingEnabled = True
        Me.cmbTextoPesquisa.Location = New System.Drawing.Point(26, 0)
        Me.cmbTextoPesquisa.Name = "cmbTextoPesquisa"
        Me.cmbTextoPesquisa.Size = New System.Drawing.Size(223, 21)
        Me.cmbTextoPesquisa.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.lupa
        Me.PictureBox2.Location = New System.Drawing.Point(1, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'lblPesquisaRapida
        '
        Me.lblPesquisaRapida.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblPesquisaRapida.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblPesquisaRapida.LinkColor = System.Drawing.Color.DimGray
        Me.lblPesquisaRapida.Location = New System.Drawing.Point(3, 8)
        Me.lblPesquisaRapida.Name = "lblPesquisaRapida"
        Me.lblPesquisaRapida.Size = New System.Drawing.Size(87, 13)
        Me.lblPesquisaRapida.TabIndex = 7
        Me.lblPesquisaRapida.TabStop = True
        Me.lblPesquisaRapida.Tag = "10043"
        Me.lblPesquisaRapida.Text = "Pesquisa Rápida"
        Me.lblPesquisaRapida.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPesquisaRapida.Visible = False
        Me.lblPesquisaRapida.VisitedLinkColor = System.Drawing.Color.DimGray
        '
        'BtnIdioma
        '
        Me.BtnIdioma.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnIdioma.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnIdioma.Image = My.Resources.Resources.br
        Me.BtnIdioma.Location = New System.Drawing.Point(1094, 1)
        Me.BtnIdioma.Name = "BtnIdioma"
        Me.BtnIdioma.Size = New System.Drawing.Size(28, 27)
        Me.BtnIdioma.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.BtnIdioma.TabIndex = 14
        Me.BtnIdioma.TabStop = False
        Me.BtnIdioma.Tag = "title"
        '
        'picStatus
        '
        Me.picStatus.Dock = System.Windows.Forms.DockStyle.Right
        Me.picStatus.Image = My.Resources.Resources.statusbar
        Me.picStatus.Location = New System.Drawing.Point(1122, 1)
        Me.picStatus.Name = "picStatus"
        Me.picStatus.Size = New System.Drawing.Size(12, 27)
        Me.picStatus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picStatus.TabIndex = 7
        Me.picStatus.TabStop = False
        Me.picStatus.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1134, 1)
        Me.Panel6.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BtnFavoritos)
        Me.Panel2.Controls.Add(Me.BtnNovoGroup)
        Me.Panel2.Controls.Add(Me.BtnNovoWebDisk)
        Me.Panel2.Controls.Add(Me.LinkLabelRegistro)
        Me.Panel2.Controls.Add(Me.BtnNovaImpressora)
        Me.Panel2.Controls.Add(Me.lblProcessador)
        Me.Panel2.Controls.Add(Me.lblUsuario)
        Me.Panel2.Controls.Add(Me.lblTituloPrograma)
        Me.Panel2.Controls.Add(Me.lblWindows)
        Me.Panel2.Controls.Add(Me.BtnNovoServidor)
        Me.Panel2.Controls.Add(Me.btnAtualizarLista)
        Me.Panel2.Controls.Add(Me.BtnManutencao)
        Me.Panel2.Controls.Add(Me.BtnPreferencias)
        Me.Panel2.Controls.Add(Me.btnMenu)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 5, 0)
        Me.Panel2.Size = New System.Drawing.Size(1134, 34)
        Me.Panel2.TabIndex = 1
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnFavoritos.Image = CType(resources.GetObject("BtnFavoritos.Image"), System.Drawing.Image)
        Me.BtnFavoritos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFavoritos.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.BtnFavoritos.Location = New System.Drawing.Point(973, 0)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(80, 33)
        Me.BtnFavoritos.TabIndex = 18
        Me.BtnFavoritos.TabStop = True
        Me.BtnFavoritos.Tag = "10082"
        Me.BtnFavoritos.Text = "Favoritos"
        Me.BtnFavoritos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LinkLabelRegistro
        '
        Me.LinkLabelRegistro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabelRegistro.Dock = System.Windows.Forms.DockStyle.Right
        Me.LinkLabelRegistro.Image = My.Resources.Resources.curve_arrow_up
        Me.LinkLabelRegistro.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkLabelRegistro.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabelRegistro.Location = New System.Drawing.Point(1053, 0)
        Me.LinkLabelRegistro.Name = "LinkLabelRegistro"
        Me.LinkLabelRegistro.Size = New System.Drawing.Size(76, 33)
        Me.LinkLabelRegistro.TabIndex = 10
        Me.LinkLabelRegistro.TabStop = True
        Me.LinkLabelRegistro.Text = "Upgrade"
        Me.LinkLabelRegistro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LinkLabelRegistro.Visible = False
        '
        'lblProcessador
        '
        Me.lblProcessador.AutoSize = True
        Me.lblProcessador.Font = New System.Drawing.Font("Segoe UI Light", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessador.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblProcessador.Location = New System.Drawing.Point(433, 18)
        Me.lblProcessador.Name = "lblProcessador"
        Me.lblProcessador.Size = New System.Drawing.Size(0, 13)
        Me.lblProcessador.TabIndex = 4
        '
        'lblUsuario
        '
        Me.lblUsuario.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblUsuario.Location = New System.Drawing.Point(977, 10)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(0, 13)
        Me.lblUsuario.TabIndex = 7
        Me.lblUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTituloPrograma
        '
        Me.lblTituloPrograma.AutoSize = True
        Me.lblTituloPrograma.Font = New System.Drawing.Font("Segoe UI Light", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloPrograma.ForeColor = System.Drawing.Color.Black
        Me.lblTituloPrograma.Location = New System.Drawing.Point(255, 6)
        Me.lblTituloPrograma.Name = "lblTituloPrograma"
        Me.lblTituloPrograma.Size = New System.Drawing.Size(0, 19)
        Me.lblTituloPrograma.TabIndex = 4
        '
        'lblWindows
        '
        Me.lblWindows.AutoSize = True
        Me.lblWindows.Font = New System.Drawing.Font("Segoe UI Light", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWindows.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblWindows.Location = New System.Drawing.Point(433, 3)
        Me.lblWindows.Name = "lblWindows"
        Me.lblWindows.Size = New System.Drawing.Size(0, 13)
        Me.lblWindows.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(1, 33)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1128, 1)
        Me.Panel4.TabIndex = 9
        '
        'MenusFavoritos
        '
        Me.MenusFavoritos.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.MenusFavoritos.Name = "MenusFavoritos"
        Me.MenusFavoritos.Size = New System.Drawing.Size(61, 4)
        '
        'MenuDeMenus
        '
        Me.MenuDeMenus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuDeMenus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BotaoMenu1, Me.btnNovoGrupo, Me.btnNovoComputador, Me.btnNovoImpressora, Me.btnNovoOutros, Me.ToolStripMenuItem2, Me.BotaoMenu2, Me.btnConfigPreferencias, Me.btnConfigExportar, Me.btnConfigImportar, Me.MnuVersionamentoDados, Me.ToolStripMenuItem3, Me.BotaoMenu3, Me.TelnetToolStripMenuItem1, Me.btnViewImagens, Me.ExibirOcultarBarraDeStatusToolStripMenuItem, Me.btnViewExterno, Me.ToolStripMenuItem4, Me.MnuManutencao, Me.btnJanelasFechar, Me.ToolStripMenuItem5, Me.BotaoMenu5, Me.btnAjudaConteudo, Me.DicasToolStripMenuItem, Me.btnAjudaSobre, Me.ToolStripMenuItem6, Me.btnAjudaAtualizar, Me.btnViewHistorico, Me.ToolStripMenuItem7, Me.ReiniciarToolStripMenuItem})
        Me.MenuDeMenus.Name = "MenuDeMenus"
        Me.MenuDeMenus.Size = New System.Drawing.Size(302, 568)
        '
        'BotaoMenu1
        '
        Me.BotaoMenu1.BackColor = System.Drawing.Color.DarkGray
        Me.BotaoMenu1.Enabled = False
        Me.BotaoMenu1.ForeColor = System.Drawing.Color.White
        Me.BotaoMenu1.Name = "BotaoMenu1"
        Me.BotaoMenu1.Size = New System.Drawing.Size(301, 22)
        Me.BotaoMenu1.Tag = "10001"
        Me.BotaoMenu1.Text = "Novo"
        '
        'btnNovoGrupo
        '
        Me.btnNovoGrupo.Name = "btnNovoGrupo"
        Me.btnNovoGrupo.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.btnNovoGrupo.Size = New System.Drawing.Size(301, 22)
        Me.btnNovoGrupo.Tag = "10015"
        Me.btnNovoGrupo.Text = "Grupo"
        '
        'btnNovoComputador
        '
        Me.btnNovoComputador.Name = "btnNovoComputador"
        Me.btnNovoComputador.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.btnNovoComputador.Size = New System.Drawing.Size(301, 22)
        Me.btnNovoComputador.Tag = "10014"
        Me.btnNovoComputador.Text = "Computadores"
        '
        'btnNovoImpressora
        '
        Me.btnNovoImpressora.Name = "btnNovoImpressora"
        Me.btnNovoImpressora.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.btnNovoImpressora.Size = New System.Drawing.Size(301, 22)
        Me.btnNovoImpressora.Tag = "10016"
        Me.btnNovoImpressora.Text = "Impressoras"
        '
        'btnNovoOutros
        '
        Me.btnNovoOutros.Name = "btnNovoOutros"
        Me.btnNovoOutros.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.btnNovoOutros.Size = New System.Drawing.Size(301, 22)
        Me.btnNovoOutros.Tag = "10017"
        Me.btnNovoOutros.Text = "Outros Dispositivos"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(298, 6)
        '
        'BotaoMenu2
        '
        Me.BotaoMenu2.BackColor = System.Drawing.Color.DarkGray
        Me.BotaoMenu2.Enabled = False
        Me.BotaoMenu2.ForeColor = System.Drawing.Color.White
        Me.BotaoMenu2.Name = "BotaoMenu2"
        Me.BotaoMenu2.Size = New System.Drawing.Size(301, 22)
        Me.BotaoMenu2.Tag = "10002"
        Me.BotaoMenu2.Text = "Configurações"
        '
        'btnConfigPreferencias
        '
        Me.btnConfigPreferencias.Name = "btnConfigPreferencias"
        Me.btnConfigPreferencias.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.btnConfigPreferencias.Size = New System.Drawing.Size(301, 22)
        Me.btnConfigPreferencias.Tag = "10012"
        Me.btnConfigPreferencias.Text = "Preferências"
        '
        'btnConfigExportar
        '
        Me.btnConfigExportar.Name = "btnConfigExportar"
        Me.btnConfigExportar.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.btnConfigExportar.Size = New System.Drawing.Size(301, 22)
        Me.btnConfigExportar.Tag = "10010"
        Me.btnConfigExportar.Text = "Exportar"
        '
        'btnConfigImportar
        '
        Me.btnConfigImportar.Name = "btnConfigImportar"
        Me.btnConfigImportar.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.btnConfigImportar.Size = New System.Drawing.Size(301, 22)
        Me.btnConfigImportar.Tag = "10011"
        Me.btnConfigImportar.Text = "Importar"
        '
        'MnuVersionamentoDados
        '
        Me.MnuVersionamentoDados.Name = "MnuVersionamentoDados"
        Me.MnuVersionamentoDados.Size = New System.Drawing.Size(301, 22)
        Me.MnuVersionamentoDados.Text = "Importar via Web"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(298, 6)
        '
        'BotaoMenu3
        '
        Me.BotaoMenu3.BackColor = System.Drawing.Color.DarkGray
        Me.BotaoMenu3.Enabled = False
        Me.BotaoMenu3.ForeColor = System.Drawing.Color.White
        Me.BotaoMenu3.Name = "BotaoMenu3"
        Me.BotaoMenu3.Size = New System.Drawing.Size(301, 22)
        Me.BotaoMenu3.Tag = "10003"
        Me.BotaoMenu3.Text = "Visualizar"
        '
        'TelnetToolStripMenuItem1
        '
        Me.TelnetToolStripMenuItem1.Name = "TelnetToolStripMenuItem1"
        Me.TelnetToolStripMenuItem1.Size = New System.Drawing.Size(301, 22)
        Me.TelnetToolStripMenuItem1.Tag = "10022"
        Me.TelnetToolStripMenuItem1.Text = "Telnet"
        '
        'btnViewImagens
        '
        Me.btnViewImagens.Name = "btnViewImagens"
        Me.btnViewImagens.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.btnViewImagens.Size = New System.Drawing.Size(301, 22)
        Me.btnViewImagens.Tag = "10023"
        Me.btnViewImagens.Text = "Capturar imagens"
        '
        'ExibirOcultarBarraDeStatusToolStripMenuItem
        '
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.Checked = True
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.Name = "ExibirOcultarBarraDeStatusToolStripMenuItem"
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.Tag = "10064"
        Me.ExibirOcultarBarraDeStatusToolStripMenuItem.Text = "Exibir/Ocultar Barra de Status"
        '
        'btnViewExterno
        '
        Me.btnViewExterno.Name = "btnViewExterno"
        Me.btnViewExterno.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.btnViewExterno.Size = New System.Drawing.Size(301, 22)
        Me.btnViewExterno.Tag = "10066"
        Me.btnViewExterno.Text = "Programas Externos"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(298, 6)
        '
        'MnuManutencao
        '
        Me.MnuManutencao.Name = "MnuManutencao"
        Me.MnuManutencao.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MnuManutencao.Size = New System.Drawing.Size(301, 22)
        Me.MnuManutencao.Tag = "10079"
        Me.MnuManutencao.Text = "Manutenção"
        '
        'btnJanelasFechar
        '
        Me.btnJanelasFechar.Name = "btnJanelasFechar"
        Me.btnJanelasFechar.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.btnJanelasFechar.Size = New System.Drawing.Size(301, 22)
        Me.btnJanelasFechar.Tag = "10013"
        Me.btnJanelasFechar.Text = "Fechar todas as janelas"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(298, 6)
        '
        'BotaoMenu5
        '
        Me.BotaoMenu5.BackColor = System.Drawing.Color.DarkGray
        Me.BotaoMenu5.Enabled = False
        Me.BotaoMenu5.ForeColor = System.Drawing.Color.Red
        Me.BotaoMenu5.Name = "BotaoMenu5"
        Me.BotaoMenu5.Size = New System.Drawing.Size(301, 22)
        Me.BotaoMenu5.Tag = "10005"
        Me.BotaoMenu5.Text = "Ajuda"
        '
        'btnAjudaConteudo
        '
        Me.btnAjudaConteudo.Name = "btnAjudaConteudo"
        Me.btnAjudaConteudo.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.btnAjudaConteudo.Size = New System.Drawing.Size(301, 22)
        Me.btnAjudaConteudo.Tag = "10008"
        Me.btnAjudaConteudo.Text = "Conteúdo"
        '
        'DicasToolStripMenuItem
        '
        Me.DicasToolStripMenuItem.Name = "DicasToolStripMenuItem"
        Me.DicasToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.DicasToolStripMenuItem.Tag = "10081"
        Me.DicasToolStripMenuItem.Text = "Dicas"
        Me.DicasToolStripMenuItem.Visible = False
        '
        'btnAjudaSobre
        '
        Me.btnAjudaSobre.Name = "btnAjudaSobre"
        Me.btnAjudaSobre.Size = New System.Drawing.Size(301, 22)
        Me.btnAjudaSobre.Tag = "10009"
        Me.btnAjudaSobre.Text = "Sobre"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(298, 6)
        '
        'btnAjudaAtualizar
        '
        Me.btnAjudaAtualizar.Name = "btnAjudaAtualizar"
        Me.btnAjudaAtualizar.Size = New System.Drawing.Size(301, 22)
        Me.btnAjudaAtualizar.Tag = "10007"
        Me.btnAjudaAtualizar.Text = "Verificar por atualizações"
        '
        'btnViewHistorico
        '
        Me.btnViewHistorico.Name = "btnViewHistorico"
        Me.btnViewHistorico.Size = New System.Drawing.Size(301, 22)
        Me.btnViewHistorico.Tag = "10078"
        Me.btnViewHistorico.Text = "Verificar por novidades"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(298, 6)
        '
        'ReiniciarToolStripMenuItem
        '
        Me.ReiniciarToolStripMenuItem.Name = "ReiniciarToolStripMenuItem"
        Me.ReiniciarToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ReiniciarToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ReiniciarToolStripMenuItem.Tag = "10083"
        Me.ReiniciarToolStripMenuItem.Text = "Reiniciar"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "computer24x24.png")
        Me.ImageList1.Images.SetKeyName(1, "servidor-on24x24.png")
        Me.ImageList1.Images.SetKeyName(2, "servers-network.png")
        Me.ImageList1.Images.SetKeyName(3, "conexao16x16.png")
        Me.ImageList1.Images.SetKeyName(4, "armazenamento16x16.png")
        Me.ImageList1.Images.SetKeyName(5, "comexoes16x16.png")
        Me.ImageList1.Images.SetKeyName(6, "conexoesrede16x16.png")
        Me.ImageList1.Images.SetKeyName(7, "impressoras16x16.png")
        Me.ImageList1.Images.SetKeyName(8, "monitores16x16.png")
        Me.ImageList1.Images.SetKeyName(9, "notebook16x16.png")
        Me.ImageList1.Images.SetKeyName(10, "servidores16x16.png")
        Me.ImageList1.Images.SetKeyName(11, "accesspoint64x64.png")
        Me.ImageList1.Images.SetKeyName(12, "bancos64x64.png")
        Me.ImageList1.Images.SetKeyName(13, "device64x64.png")
        Me.ImageList1.Images.SetKeyName(14, "globo64x64.png")
        Me.ImageList1.Images.SetKeyName(15, "linux64x64.png")
        Me.ImageList1.Images.SetKeyName(16, "mac64x64.png")
        Me.ImageList1.Images.SetKeyName(17, "modem64x64.png")
        Me.ImageList1.Images.SetKeyName(18, "network-wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(19, "network-wireless-router64x64.png")
        Me.ImageList1.Images.SetKeyName(20, "pabx64x64.png")
        Me.ImageList1.Images.SetKeyName(21, "pessoas64x64.png")
        Me.ImageList1.Images.SetKeyName(22, "prompt64x64.png")
        Me.ImageList1.Images.SetKeyName(23, "roteador64x64.png")
        Me.ImageList1.Images.SetKeyName(24, "roteadorpe64x64.png")
        Me.ImageList1.Images.SetKeyName(25, "roteadorwifi64x64.png")
        Me.ImageList1.Images.SetKeyName(26, "servidores64x64.png")
        Me.ImageList1.Images.SetKeyName(27, "sinal64x64.png")
        Me.ImageList1.Images.SetKeyName(28, "usb_wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(29, "windows64x64.png")
        Me.ImageList1.Images.SetKeyName(30, "wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(31, "impressoraok64x64.png")
        Me.ImageList1.Images.SetKeyName(32, "printofline16x16.png")
        Me.ImageList1.Images.SetKeyName(33, "printonline16x16.png")
        Me.ImageList1.Images.SetKeyName(34, "cancelar16x16.png")
        Me.ImageList1.Images.SetKeyName(35, "error_black_16x16.png")
        Me.ImageList1.Images.SetKeyName(36, "error16x16.png")
        Me.ImageList1.Images.SetKeyName(37, "servidor-off24x24.png")
        Me.ImageList1.Images.SetKeyName(38, "print-accept24x24.png")
        Me.ImageList1.Images.SetKeyName(39, "print-delete16x16.png")
        Me.ImageList1.Images.SetKeyName(40, "print-delete216x16.png")
        Me.ImageList1.Images.SetKeyName(41, "print-error24x24.png")
        Me.ImageList1.Images.SetKeyName(42, "dropbox24x24.png")
        Me.ImageList1.Images.SetKeyName(43, "googledrive24x24.png")
        Me.ImageList1.Images.SetKeyName(44, "onedrive24x24.png")
        Me.ImageList1.Images.SetKeyName(45, "cloud24x24.png")
        Me.ImageList1.Images.SetKeyName(46, "amazon64x64.png")
        Me.ImageList1.Images.SetKeyName(47, "email64x64.png")
        Me.ImageList1.Images.SetKeyName(48, "iexplorer64x64.png")
        Me.ImageList1.Images.SetKeyName(49, "mega24x24.png")
        Me.ImageList1.Images.SetKeyName(50, "amazon24x24.png")
        Me.ImageList1.Images.SetKeyName(51, "gmail64x64.png")
        Me.ImageList1.Images.SetKeyName(52, "firefox64x64.png")
        Me.ImageList1.Images.SetKeyName(53, "opera64x64.png")
        Me.ImageList1.Images.SetKeyName(54, "chrome64x64.png")
        Me.ImageList1.Images.SetKeyName(55, "webcam64x64.png")
        '
        'MenuTabs
        '
        Me.MenuTabs.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuTabs.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator24, Me.PropriedadesToolStripMenuItem1, Me.FecharTabAtual, Me.FecharTodasTabs, Me.ToolStripSeparator16, Me.CapturarTelaAtivaToolStripMenuItem, Me.mnuReconectar})
        Me.MenuTabs.Name = "ContextMenuStrip1"
        Me.MenuTabs.Size = New System.Drawing.Size(199, 146)
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(195, 6)
        '
        'PropriedadesToolStripMenuItem1
        '
        Me.PropriedadesToolStripMenuItem1.Image = CType(resources.GetObject("PropriedadesToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.PropriedadesToolStripMenuItem1.Name = "PropriedadesToolStripMenuItem1"
        Me.PropriedadesToolStripMenuItem1.Size = New System.Drawing.Size(198, 26)
        Me.PropriedadesToolStripMenuItem1.Tag = "10050"
        Me.PropriedadesToolStripMenuItem1.Text = "Propriedades"
        '
        'FecharTabAtual
        '
        Me.FecharTabAtual.Image = My.Resources.Resources.Close
        Me.FecharTabAtual.Name = "FecharTabAtual"
        Me.FecharTabAtual.Size = New System.Drawing.Size(198, 26)
        Me.FecharTabAtual.Tag = "10033"
        Me.FecharTabAtual.Text = "Fechar"
        '
        'FecharTodasTabs
        '
        Me.FecharTodasTabs.Image = My.Resources.Resources.fechartodasjanelas1
        Me.FecharTodasTabs.Name = "FecharTodasTabs"
        Me.FecharTodasTabs.Size = New System.Drawing.Size(198, 26)
        Me.FecharTodasTabs.Tag = "10034"
        Me.FecharTodasTabs.Text = "&Fechar todas as janelas"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(195, 6)
        '
        'CapturarTelaAtivaToolStripMenuItem
        '
        Me.CapturarTelaAtivaToolStripMenuItem.Image = My.Resources.Resources.capturescreen
        Me.CapturarTelaAtivaToolStripMenuItem.Name = "CapturarTelaAtivaToolStripMenuItem"
        Me.CapturarTelaAtivaToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.CapturarTelaAtivaToolStripMenuItem.Tag = "10023"
        Me.CapturarTelaAtivaToolStripMenuItem.Text = "Capturar tela"
        Me.CapturarTelaAtivaToolStripMenuItem.Visible = False
        '
        'mnuReconectar
        '
        Me.mnuReconectar.Image = My.Resources.Resources.atualizar
        Me.mnuReconectar.Name = "mnuReconectar"
        Me.mnuReconectar.Size = New System.Drawing.Size(198, 26)
        Me.mnuReconectar.Tag = "10045"
        Me.mnuReconectar.Text = "Reconectar"
        '
        'MenuBotaoMenu
        '
        Me.MenuBotaoMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBotaoMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MaximizarToolStripMenuItem, Me.MinimizarToolStripMenuItem, Me.ToolStripSeparator10, Me.SobreToolStripMenuItem, Me.RegistrarToolStripMenuItem, Me.VerificarPorAtualizaçãoToolStripMenuItem, Me.HistóricoDeAtualizaçõesToolStripMenuItem, Me.ToolStripComboBox1, Me.PreferênciasToolStripMenuItem, Me.ManutencaoToolStripMenuItem1, Me.ToolStripSeparator12, Me.ProgramaExternosToolStripMenuItem, Me.CapturarImagensToolStripMenuItem, Me.ToolStripSeparator11, Me.SairToolStripMenuItem1, Me.ToolStripSeparator22, Me.BtnPlayerMp3b, Me.BtnPlayMp3, Me.BtnPararMp3})
        Me.MenuBotaoMenu.Name = "MenuBotaoMenu"
        Me.MenuBotaoMenu.Size = New System.Drawing.Size(210, 398)
        '
        'MaximizarToolStripMenuItem
        '
        Me.MaximizarToolStripMenuItem.Image = My.Resources.Resources.Restore
        Me.MaximizarToolStripMenuItem.Name = "MaximizarToolStripMenuItem"
        Me.MaximizarToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.MaximizarToolStripMenuItem.Tag = "10067"
        Me.MaximizarToolStripMenuItem.Text = "Restaurar"
        '
        'MinimizarToolStripMenuItem
        '
        Me.MinimizarToolStripMenuItem.Image = CType(resources.GetObject("MinimizarToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MinimizarToolStripMenuItem.Name = "MinimizarToolStripMenuItem"
        Me.MinimizarToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.MinimizarToolStripMenuItem.Tag = "10069"
        Me.MinimizarToolStripMenuItem.Text = "Minimizar"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(206, 6)
        '
        'SobreToolStripMenuItem
        '
        Me.SobreToolStripMenuItem.Image = My.Resources.Resources.sobre16x16
        Me.SobreToolStripMenuItem.Name = "SobreToolStripMenuItem"
        Me.SobreToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.SobreToolStripMenuItem.Tag = "10009"
        Me.SobreToolStripMenuItem.Text = "Sobre"
        '
        'RegistrarToolStripMenuItem
        '
        Me.RegistrarToolStripMenuItem.Name = "RegistrarToolStripMenuItem"
        Me.RegistrarToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.RegistrarToolStripMenuItem.Text = "Registrar"
        '
        'VerificarPorAtualizaçãoToolStripMenuItem
        '
        Me.VerificarPorAtualizaçãoToolStripMenuItem.Image = My.Resources.Resources.update16x16
        Me.VerificarPorAtualizaçãoToolStripMenuItem.Name = "VerificarPorAtualizaçãoToolStripMenuItem"
        Me.VerificarPorAtualizaçãoToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.VerificarPorAtualizaçãoToolStripMenuItem.Tag = "10007"
        Me.VerificarPorAtualizaçãoToolStripMenuItem.Text = "Verificar por atualização"
        '
        'HistóricoDeAtualizaçõesToolStripMenuItem
        '
        Me.HistóricoDeAtualizaçõesToolStripMenuItem.Name = "HistóricoDeAtualizaçõesToolStripMenuItem"
        Me.HistóricoDeAtualizaçõesToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.HistóricoDeAtualizaçõesToolStripMenuItem.Tag = "10078"
        Me.HistóricoDeAtualizaçõesToolStripMenuItem.Text = "Histórico de atualizações"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(206, 6)
        '
        'PreferênciasToolStripMenuItem
        '
        Me.PreferênciasToolStripMenuItem.Image = My.Resources.Resources.setting16x16
        Me.PreferênciasToolStripMenuItem.Name = "PreferênciasToolStripMenuItem"
        Me.PreferênciasToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.PreferênciasToolStripMenuItem.Tag = "10012"
        Me.PreferênciasToolStripMenuItem.Text = "Preferências"
        '
        'ManutencaoToolStripMenuItem1
        '
        Me.ManutencaoToolStripMenuItem1.Image = My.Resources.Resources.preferencias_preto16x16
        Me.ManutencaoToolStripMenuItem1.Name = "ManutencaoToolStripMenuItem1"
        Me.ManutencaoToolStripMenuItem1.Size = New System.Drawing.Size(209, 26)
        Me.ManutencaoToolStripMenuItem1.Tag = "10079"
        Me.ManutencaoToolStripMenuItem1.Text = "Manutenção"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(206, 6)
        '
        'ProgramaExternosToolStripMenuItem
        '
        Me.ProgramaExternosToolStripMenuItem.Name = "ProgramaExternosToolStripMenuItem"
        Me.ProgramaExternosToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.ProgramaExternosToolStripMenuItem.Tag = "10066"
        Me.ProgramaExternosToolStripMenuItem.Text = "Programa Externos"
        '
        'CapturarImagensToolStripMenuItem
        '
        Me.CapturarImagensToolStripMenuItem.Name = "CapturarImagensToolStripMenuItem"
        Me.CapturarImagensToolStripMenuItem.Size = New System.Drawing.Size(209, 26)
        Me.CapturarImagensToolStripMenuItem.Tag = "10023"
        Me.CapturarImagensToolStripMenuItem.Text = "Capturar Imagens"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(206, 6)
        '
        'SairToolStripMenuItem1
        '
        Me.SairToolStripMenuItem1.Image = CType(resources.GetObject("SairToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SairToolStripMenuItem1.Name = "SairToolStripMenuItem1"
        Me.SairToolStripMenuItem1.Size = New System.Drawing.Size(209, 26)
        Me.SairToolStripMenuItem1.Tag = "10006"
        Me.SairToolStripMenuItem1.Text = "Sair"
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(206, 6)
        '
        'BtnPlayerMp3b
        '
        Me.BtnPlayerMp3b.Image = My.Resources.Resources.musica20x20
        Me.BtnPlayerMp3b.Name = "BtnPlayerMp3b"
        Me.BtnPlayerMp3b.Size = New System.Drawing.Size(209, 26)
        Me.BtnPlayerMp3b.Text = "Mini Playlist"
        '
        'BtnPlayMp3
        '
        Me.BtnPlayMp3.Image = My.Resources.Resources.play20x20
        Me.BtnPlayMp3.Name = "BtnPlayMp3"
        Me.BtnPlayMp3.Size = New System.Drawing.Size(209, 26)
        Me.BtnPlayMp3.Text = "Iniciar"
        '
        'BtnPararMp3
        '
        Me.BtnPararMp3.Enabled = False
        Me.BtnPararMp3.Image = My.Resources.Resources.stop20x20
        Me.BtnPararMp3.Name = "BtnPararMp3"
        Me.BtnPararMp3.Size = New System.Drawing.Size(209, 26)
        Me.BtnPararMp3.Text = "Parar"
        '
        'MenuGrupos
        '
        Me.MenuGrupos.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuGrupos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NovoToolStripMenuItem, Me.ToolStripSeparator6, Me.EditarToolStripMenuItem, Me.ExcluirToolStripMenuItem, Me.RenomearToolStripMenuItem, Me.ToolStripSeparator13, Me.MaisDetalhesToolStripMenuItem, Me.ToolStripSeparator14, Me.ImportarToolStripMenuItem1, Me.ExportarToolStripMenuItem1})
        Me.MenuGrupos.Name = "MenuGrupos"
        Me.MenuGrupos.Size = New System.Drawing.Size(152, 204)
        '
        'NovoToolStripMenuItem
        '
        Me.NovoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrupoToolStripMenuItem1, Me.ToolStripSeparator7, Me.ComputadoresToolStripMenuItem1, Me.ImpressorasToolStripMenuItem1, Me.OutrosDispositivosToolStripMenuItem1})
        Me.NovoToolStripMenuItem.Image = My.Resources.Resources.novo24x241
        Me.NovoToolStripMenuItem.Name = "NovoToolStripMenuItem"
        Me.NovoToolStripMenuItem.Size = New System.Drawing.Size(151, 26)
        Me.NovoToolStripMenuItem.Tag = "10046"
        Me.NovoToolStripMenuItem.Text = "Novo"
        '
        'GrupoToolStripMenuItem1
        '
        Me.GrupoToolStripMenuItem1.Image = My.Resources.Resources.add_folder_24x24
        Me.GrupoToolStripMenuItem1.Name = "GrupoToolStripMenuItem1"
        Me.GrupoToolStripMenuItem1.Size = New System.Drawing.Size(194, 22)
        Me.GrupoToolStripMenuItem1.Tag = "10036"
        Me.GrupoToolStripMenuItem1.Text = "Grupo"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(191, 6)
        '
        'ComputadoresToolStripMenuItem1
        '
        Me.ComputadoresToolStripMenuItem1.Image = My.Resources.Resources.add_computer_24x24
        Me.ComputadoresToolStripMenuItem1.Name = "ComputadoresToolStripMenuItem1"
        Me.ComputadoresToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.ComputadoresToolStripMenuItem1.Size = New System.Drawing.Size(194, 22)
        Me.ComputadoresToolStripMenuItem1.Tag = "10025"
        Me.ComputadoresToolStripMenuItem1.Text = "Computadores"
        '
        'ImpressorasToolStripMenuItem1
        '
        Me.ImpressorasToolStripMenuItem1.Image = My.Resources.Resources.add_printer_24x24
        Me.ImpressorasToolStripMenuItem1.Name = "ImpressorasToolStripMenuItem1"
        Me.ImpressorasToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.ImpressorasToolStripMenuItem1.Size = New System.Drawing.Size(194, 22)
        Me.ImpressorasToolStripMenuItem1.Tag = "10040"
        Me.ImpressorasToolStripMenuItem1.Text = "Impressoras"
        '
        'OutrosDispositivosToolStripMenuItem1
        '
        Me.OutrosDispositivosToolStripMenuItem1.Image = My.Resources.Resources.add_cloud_24x24
        Me.OutrosDispositivosToolStripMenuItem1.Name = "OutrosDispositivosToolStripMenuItem1"
        Me.OutrosDispositivosToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.OutrosDispositivosToolStripMenuItem1.Size = New System.Drawing.Size(194, 22)
        Me.OutrosDispositivosToolStripMenuItem1.Tag = "10047"
        Me.OutrosDispositivosToolStripMenuItem1.Text = "Outros dispositivos"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(148, 6)
        '
        'EditarToolStripMenuItem
        '
        Me.EditarToolStripMenuItem.Image = My.Resources.Resources.propriedades
        Me.EditarToolStripMenuItem.Name = "EditarToolStripMenuItem"
        Me.EditarToolStripMenuItem.Size = New System.Drawing.Size(151, 26)
        Me.EditarToolStripMenuItem.Tag = "10030"
        Me.EditarToolStripMenuItem.Text = "Editar"
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Image = My.Resources.Resources.Close
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(151, 26)
        Me.ExcluirToolStripMenuItem.Tag = "10031"
        Me.ExcluirToolStripMenuItem.Text = "Excluir"
        '
        'RenomearToolStripMenuItem
        '
        Me.RenomearToolStripMenuItem.Image = My.Resources.Resources.rename
        Me.RenomearToolStripMenuItem.Name = "RenomearToolStripMenuItem"
        Me.RenomearToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.RenomearToolStripMenuItem.Size = New System.Drawing.Size(151, 26)
        Me.RenomearToolStripMenuItem.Tag = "10061"
        Me.RenomearToolStripMenuItem.Text = "Renomear"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(148, 6)
        '
        'MaisDetalhesToolStripMenuItem
        '
        Me.MaisDetalhesToolStripMenuItem.Image = My.Resources.Resources.monitores16x16
        Me.MaisDetalhesToolStripMenuItem.Name = "MaisDetalhesToolStripMenuItem"
        Me.MaisDetalhesToolStripMenuItem.Size = New System.Drawing.Size(151, 26)
        Me.MaisDetalhesToolStripMenuItem.Text = "Mais detalhes"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(148, 6)
        '
        'ImportarToolStripMenuItem1
        '
        Me.ImportarToolStripMenuItem1.Image = My.Resources.Resources.importar24x24
        Me.ImportarToolStripMenuItem1.Name = "ImportarToolStripMenuItem1"
        Me.ImportarToolStripMenuItem1.Size = New System.Drawing.Size(151, 26)
        Me.ImportarToolStripMenuItem1.Text = "Importar"
        '
        'ExportarToolStripMenuItem1
        '
        Me.ExportarToolStripMenuItem1.Image = My.Resources.Resources.exportar24x24
        Me.ExportarToolStripMenuItem1.Name = "ExportarToolStripMenuItem1"
        Me.ExportarToolStripMenuItem1.Size = New System.Drawing.Size(151, 26)
        Me.ExportarToolStripMenuItem1.Text = "Exportar"
        '
        'MenuBotaoNovo
        '
        Me.MenuBotaoNovo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBotaoNovo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrupoToolStripMenuItem, Me.ToolStripMenuItem1, Me.ComputadoresToolStripMenuItem, Me.ImpressorasToolStripMenuItem, Me.OutrosDispositivosToolStripMenuItem, Me.ToolStripSeparator1, Me.ConfiguraçõesToolStripMenuItem, Me.ToolStripSeparator2, Me.ImportarToolStripMenuItem, Me.ExportarToolStripMenuItem, Me.ToolStripSeparator3, Me.VisualizarToolStripMenuItem, Me.ToolStripSeparator4, Me.SairToolStripMenuItem})
        Me.MenuBotaoNovo.Name = "MenuBotaoNovo"
        Me.MenuBotaoNovo.Size = New System.Drawing.Size(176, 232)
        '
        'GrupoToolStripMenuItem
        '
        Me.GrupoToolStripMenuItem.Name = "GrupoToolStripMenuItem"
        Me.GrupoToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.GrupoToolStripMenuItem.Tag = "10035"
        Me.GrupoToolStripMenuItem.Text = "Grupo"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(172, 6)
        '
        'ComputadoresToolStripMenuItem
        '
        Me.ComputadoresToolStripMenuItem.Name = "ComputadoresToolStripMenuItem"
        Me.ComputadoresToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ComputadoresToolStripMenuItem.Tag = "10024"
        Me.ComputadoresToolStripMenuItem.Text = "Computadores"
        '
        'ImpressorasToolStripMenuItem
        '
        Me.ImpressorasToolStripMenuItem.Name = "ImpressorasToolStripMenuItem"
        Me.ImpressorasToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ImpressorasToolStripMenuItem.Tag = "10039"
        Me.ImpressorasToolStripMenuItem.Text = "Impressoras"
        '
        'OutrosDispositivosToolStripMenuItem
        '
        Me.OutrosDispositivosToolStripMenuItem.Name = "OutrosDispositivosToolStripMenuItem"
        Me.OutrosDispositivosToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.OutrosDispositivosToolStripMenuItem.Tag = "10048"
        Me.OutrosDispositivosToolStripMenuItem.Text = "Outros dispositivos"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(172, 6)
        '
        'ConfiguraçõesToolStripMenuItem
        '
        Me.ConfiguraçõesToolStripMenuItem.Name = "ConfiguraçõesToolStripMenuItem"
        Me.ConfiguraçõesToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ConfiguraçõesToolStripMenuItem.Text = "Configurações"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(172, 6)
        '
        'ImportarToolStripMenuItem
        '
        Me.ImportarToolStripMenuItem.Name = "ImportarToolStripMenuItem"
        Me.ImportarToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ImportarToolStripMenuItem.Tag = "10038"
        Me.ImportarToolStripMenuItem.Text = "Importar"
        '
        'ExportarToolStripMenuItem
        '
        Me.ExportarToolStripMenuItem.Name = "ExportarToolStripMenuItem"
        Me.ExportarToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ExportarToolStripMenuItem.Tag = "10032"
        Me.ExportarToolStripMenuItem.Text = "Exportar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(172, 6)
        '
        'VisualizarToolStripMenuItem
        '
        Me.VisualizarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HistóricoDeAcessosToolStripMenuItem, Me.ConsoleToolStripMenuItem, Me.TelnetToolStripMenuItem, Me.PanelDeDispositivosToolStripMenuItem})
        Me.VisualizarToolStripMenuItem.Name = "VisualizarToolStripMenuItem"
        Me.VisualizarToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.VisualizarToolStripMenuItem.Tag = "10054"
        Me.VisualizarToolStripMenuItem.Text = "Visualizar"
        '
        'HistóricoDeAcessosToolStripMenuItem
        '
        Me.HistóricoDeAcessosToolStripMenuItem.Name = "HistóricoDeAcessosToolStripMenuItem"
        Me.HistóricoDeAcessosToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.HistóricoDeAcessosToolStripMenuItem.Tag = "10037"
        Me.HistóricoDeAcessosToolStripMenuItem.Text = "Histórico de acessos"
        '
        'ConsoleToolStripMenuItem
        '
        Me.ConsoleToolStripMenuItem.Name = "ConsoleToolStripMenuItem"
        Me.ConsoleToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ConsoleToolStripMenuItem.Tag = "10028"
        Me.ConsoleToolStripMenuItem.Text = "Console"
        '
        'TelnetToolStripMenuItem
        '
        Me.TelnetToolStripMenuItem.Name = "TelnetToolStripMenuItem"
        Me.TelnetToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.TelnetToolStripMenuItem.Tag = "10053"
        Me.TelnetToolStripMenuItem.Text = "Telnet"
        '
        'PanelDeDispositivosToolStripMenuItem
        '
        Me.PanelDeDispositivosToolStripMenuItem.Name = "PanelDeDispositivosToolStripMenuItem"
        Me.PanelDeDispositivosToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.PanelDeDispositivosToolStripMenuItem.Text = "Panel de dispositivos"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(172, 6)
        '
        'SairToolStripMenuItem
        '
        Me.SairToolStripMenuItem.Name = "SairToolStripMenuItem"
        Me.SairToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.SairToolStripMenuItem.Tag = "10052"
        Me.SairToolStripMenuItem.Text = "Sair"
        '
        'ToolTip1
        '
        '
        'MenuBotao
        '
        Me.MenuBotao.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBotao.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConectarToolStripMenuItem, Me.DetalhesToolStripMenuItem})
        Me.MenuBotao.Name = "MenuBotao"
        Me.MenuBotao.Size = New System.Drawing.Size(127, 56)
        '
        'ConectarToolStripMenuItem
        '
        Me.ConectarToolStripMenuItem.Image = My.Resources.Resources.computador_iniciar
        Me.ConectarToolStripMenuItem.Name = "ConectarToolStripMenuItem"
        Me.ConectarToolStripMenuItem.Size = New System.Drawing.Size(126, 26)
        Me.ConectarToolStripMenuItem.Tag = "10027"
        Me.ConectarToolStripMenuItem.Text = "Conectar"
        '
        'DetalhesToolStripMenuItem
        '
        Me.DetalhesToolStripMenuItem.Image = My.Resources.Resources.propriedades
        Me.DetalhesToolStripMenuItem.Name = "DetalhesToolStripMenuItem"
        Me.DetalhesToolStripMenuItem.Size = New System.Drawing.Size(126, 26)
        Me.DetalhesToolStripMenuItem.Tag = "10050"
        Me.DetalhesToolStripMenuItem.Text = "Editar"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.ContextMenuStrip = Me.MenuBotaoMenu
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Visible = True
        '
        'ImagemBotoes
        '
        Me.ImagemBotoes.ImageStream = CType(resources.GetObject("ImagemBotoes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImagemBotoes.TransparentColor = System.Drawing.Color.Transparent
        Me.ImagemBotoes.Images.SetKeyName(0, "armazenamento.png")
        Me.ImagemBotoes.Images.SetKeyName(1, "conexoes.png")
        Me.ImagemBotoes.Images.SetKeyName(2, "conexoesrede.png")
        Me.ImagemBotoes.Images.SetKeyName(3, "impressoras.png")
        Me.ImagemBotoes.Images.SetKeyName(4, "notebook.png")
        Me.ImagemBotoes.Images.SetKeyName(5, "servidores.png")
        Me.ImagemBotoes.Images.SetKeyName(6, "bancos64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(7, "globo64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(8, "pessoas64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(9, "prompt64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(10, "servidores64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(11, "sinal64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(12, "windows64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(13, "accesspoint64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(14, "network-wireless-router64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(15, "roteador64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(16, "roteadorpe64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(17, "roteadorwifi64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(18, "usb_wireless64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(19, "device64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(20, "linux64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(21, "mac64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(22, "modem64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(23, "network-wireless64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(24, "pabx64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(25, "wireless64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(26, "webcam64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(27, "impressoraok64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(28, "drive-upload.png")
        Me.ImagemBotoes.Images.SetKeyName(29, "dropbox.png")
        Me.ImagemBotoes.Images.SetKeyName(30, "googledrive.png")
        Me.ImagemBotoes.Images.SetKeyName(31, "onedrive.png")
        Me.ImagemBotoes.Images.SetKeyName(32, "amazon64x64.png")
        Me.ImagemBotoes.Images.SetKeyName(33, "mega.png")
        '
        'MenuBotoes
        '
        Me.MenuBotoes.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBotoes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConectarToolStripMenuItem1, Me.ToolStripSeparator5, Me.PropriedadesToolStripMenuItem, Me.ExcluirToolStripMenuItem1, Me.ToolStripSeparator8, Me.MoverParaOutroGrupoToolStripMenuItem, Me.ToolStripSeparator19, Me.FavoritosToolStripMenuItem})
        Me.MenuBotoes.Name = "MenuBotoes"
        Me.MenuBotoes.Size = New System.Drawing.Size(206, 152)
        '
        'ConectarToolStripMenuItem1
        '
        Me.ConectarToolStripMenuItem1.Image = My.Resources.Resources.computador_iniciar
        Me.ConectarToolStripMenuItem1.Name = "ConectarToolStripMenuItem1"
        Me.ConectarToolStripMenuItem1.Size = New System.Drawing.Size(205, 26)
        Me.ConectarToolStripMenuItem1.Tag = "10026"
        Me.ConectarToolStripMenuItem1.Text = "Conectar"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(202, 6)
        '
        'PropriedadesToolStripMenuItem
        '
        Me.PropriedadesToolStripMenuItem.Image = My.Resources.Resources.propriedades
        Me.PropriedadesToolStripMenuItem.Name = "PropriedadesToolStripMenuItem"
        Me.PropriedadesToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.PropriedadesToolStripMenuItem.Tag = "10051"
        Me.PropriedadesToolStripMenuItem.Text = "Propriedades"
        '
        'ExcluirToolStripMenuItem1
        '
        Me.ExcluirToolStripMenuItem1.Image = My.Resources.Resources.excluir24x24
        Me.ExcluirToolStripMenuItem1.Name = "ExcluirToolStripMenuItem1"
        Me.ExcluirToolStripMenuItem1.Size = New System.Drawing.Size(205, 26)
        Me.ExcluirToolStripMenuItem1.Text = "Excluir"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(202, 6)
        '
        'MoverParaOutroGrupoToolStripMenuItem
        '
        Me.MoverParaOutroGrupoToolStripMenuItem.Image = My.Resources.Resources.mover16x16
        Me.MoverParaOutroGrupoToolStripMenuItem.Name = "MoverParaOutroGrupoToolStripMenuItem"
        Me.MoverParaOutroGrupoToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.MoverParaOutroGrupoToolStripMenuItem.Tag = "10062"
        Me.MoverParaOutroGrupoToolStripMenuItem.Text = "Mover para outro grupo"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(202, 6)
        '
        'FavoritosToolStripMenuItem
        '
        Me.FavoritosToolStripMenuItem.Image = CType(resources.GetObject("FavoritosToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FavoritosToolStripMenuItem.Name = "FavoritosToolStripMenuItem"
        Me.FavoritosToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.FavoritosToolStripMenuItem.Text = "Favorito"
        '
        'TimerNotification
        '
        Me.TimerNotification.Enabled = True
        Me.TimerNotification.Interval = 50000
        '
        'ListaImagens64x64
        '
        Me.ListaImagens64x64.ImageStream = CType(resources.GetObject("ListaImagens64x64.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListaImagens64x64.TransparentColor = System.Drawing.Color.Transparent
        Me.ListaImagens64x64.Images.SetKeyName(0, "amazon64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(1, "backup164x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(2, "backup264x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(3, "cloud64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(4, "cloudserver64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(5, "computador64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(6, "conexao64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(7, "database164x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(8, "dataserver64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(9, "dropbox64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(10, "email64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(11, "firefox64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(12, "gmail64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(13, "googledrive64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(14, "iexplorer64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(15, "impressora164x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(16, "impressora264x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(17, "impressora364x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(18, "internet64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(19, "linux64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(20, "macos64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(21, "mega64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(22, "modem64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(23, "monitor64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(24, "onedrive64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(25, "outlook64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(26, "prompt64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(27, "roteador64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(28, "ubuntu64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(29, "webcam64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(30, "wifi64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(31, "windows64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(32, "yahoo64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(33, "grupo64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(34, "java64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(35, "ibm64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(36, "hp64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(37, "cisco64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(38, "dell64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(39, "erpsap64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(40, "totvs64x64.png")
        '
        'Timer3
        '
        Me.Timer3.Interval = 500
        '
        'MenuIdiomas
        '
        Me.MenuIdiomas.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuIdiomas.Name = "MenuIdiomas"
        Me.MenuIdiomas.Size = New System.Drawing.Size(61, 4)
        '
        'ListaBandeiras
        '
        Me.ListaBandeiras.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListaBandeiras.ImageSize = New System.Drawing.Size(16, 16)
        Me.ListaBandeiras.TransparentColor = System.Drawing.Color.Transparent
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblVersao, Me.LblUsuarioConectado, Me.LblBancoEmUso, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1, Me.BtnPlugins, Me.BtnAtalhosRapidos, Me.BtnMenuIdiomas, Me.ToolStripStatusLabel3, Me.TSSDoacao, Me.BtnPlayerMp3, Me.BtnVolumeMin, Me.BtnVolumeMax})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 791)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        Me.StatusStrip1.Size = New System.Drawing.Size(1134, 33)
        Me.StatusStrip1.TabIndex = 12
        '
        'LblVersao
        '
        Me.LblVersao.IsLink = True
        Me.LblVersao.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LblVersao.LinkColor = System.Drawing.Color.Black
        Me.LblVersao.Name = "LblVersao"
        Me.LblVersao.Size = New System.Drawing.Size(41, 28)
        Me.LblVersao.Text = "Versão"
        Me.LblVersao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUsuarioConectado
        '
        Me.LblUsuarioConectado.ActiveLinkColor = System.Drawing.Color.MidnightBlue
        Me.LblUsuarioConectado.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.LblUsuarioConectado.Image = My.Resources.Resources.key16x16
        Me.LblUsuarioConectado.IsLink = True
        Me.LblUsuarioConectado.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LblUsuarioConectado.LinkColor = System.Drawing.Color.Black
        Me.LblUsuarioConectado.Name = "LblUsuarioConectado"
        Me.LblUsuarioConectado.Size = New System.Drawing.Size(24, 28)
        Me.LblUsuarioConectado.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblUsuarioConectado.VisitedLinkColor = System.Drawing.Color.Black
        '
        'LblBancoEmUso
        '
        Me.LblBancoEmUso.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.LblBancoEmUso.Name = "LblBancoEmUso"
        Me.LblBancoEmUso.Size = New System.Drawing.Size(4, 28)
        Me.LblBancoEmUso.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AutoToolTip = True
        Me.ToolStripProgressBar1.BackColor = System.Drawing.Color.DodgerBlue
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 27)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(725, 28)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'BtnPlugins
        '
        Me.BtnPlugins.Image = My.Resources.Resources.plugin24x24
        Me.BtnPlugins.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPlugins.Name = "BtnPlugins"
        Me.BtnPlugins.Padding = New System.Windows.Forms.Padding(2)
        Me.BtnPlugins.Size = New System.Drawing.Size(101, 31)
        Me.BtnPlugins.Tag = "S1001"
        Me.BtnPlugins.Text = "Programas"
        '
        'BtnAtalhosRapidos
        '
        Me.BtnAtalhosRapidos.ActiveLinkColor = System.Drawing.Color.MidnightBlue
        Me.BtnAtalhosRapidos.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.BtnAtalhosRapidos.Image = My.Resources.Resources.lupa
        Me.BtnAtalhosRapidos.IsLink = True
        Me.BtnAtalhosRapidos.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.BtnAtalhosRapidos.LinkColor = System.Drawing.Color.Black
        Me.BtnAtalhosRapidos.Name = "BtnAtalhosRapidos"
        Me.BtnAtalhosRapidos.Padding = New System.Windows.Forms.Padding(2)
        Me.BtnAtalhosRapidos.Size = New System.Drawing.Size(75, 28)
        Me.BtnAtalhosRapidos.Tag = "S1002"
        Me.BtnAtalhosRapidos.Text = "Atalhos"
        Me.BtnAtalhosRapidos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAtalhosRapidos.VisitedLinkColor = System.Drawing.Color.Black
        '
        'BtnMenuIdiomas
        '
        Me.BtnMenuIdiomas.Image = My.Resources.Resources.language
        Me.BtnMenuIdiomas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnMenuIdiomas.Name = "BtnMenuIdiomas"
        Me.BtnMenuIdiomas.Size = New System.Drawing.Size(82, 31)
        Me.BtnMenuIdiomas.Tag = "title"
        Me.BtnMenuIdiomas.Text = "Idiomas"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(4, 28)
        '
        'TSSDoacao
        '
        Me.TSSDoacao.BackColor = System.Drawing.Color.Transparent
        Me.TSSDoacao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSSDoacao.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSSDoacaoPagueSeguro, Me.TSSDoacaoPayPal})
        Me.TSSDoacao.Image = My.Resources.Resources.doacao24x24
        Me.TSSDoacao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSSDoacao.Name = "TSSDoacao"
        Me.TSSDoacao.Size = New System.Drawing.Size(33, 31)
        Me.TSSDoacao.Text = "Donativos"
        '
        'TSSDoacaoPagueSeguro
        '
        Me.TSSDoacaoPagueSeguro.BackColor = System.Drawing.Color.White
        Me.TSSDoacaoPagueSeguro.Image = My.Resources.Resources.pagseguro24x24
        Me.TSSDoacaoPagueSeguro.Name = "TSSDoacaoPagueSeguro"
        Me.TSSDoacaoPagueSeguro.Size = New System.Drawing.Size(144, 22)
        Me.TSSDoacaoPagueSeguro.Text = "PagueSeguro"
        '
        'TSSDoacaoPayPal
        '
        Me.TSSDoacaoPayPal.BackColor = System.Drawing.Color.White
        Me.TSSDoacaoPayPal.Image = My.Resources.Resources.paypal24x24
        Me.TSSDoacaoPayPal.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.TSSDoacaoPayPal.Name = "TSSDoacaoPayPal"
        Me.TSSDoacaoPayPal.Size = New System.Drawing.Size(144, 22)
        Me.TSSDoacaoPayPal.Text = "PayPal"
        '
        'BtnPlayerMp3
        '
        Me.BtnPlayerMp3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.BtnPlayerMp3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.BtnPlayerMp3.Image = My.Resources.Resources.playlist20x20
        Me.BtnPlayerMp3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnPlayerMp3.Name = "BtnPlayerMp3"
        Me.BtnPlayerMp3.Size = New System.Drawing.Size(34, 28)
        Me.BtnPlayerMp3.Text = " "
        Me.BtnPlayerMp3.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'BtnVolumeMin
        '
        Me.BtnVolumeMin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnVolumeMin.Image = My.Resources.Resources.volume_min
        Me.BtnVolumeMin.Name = "BtnVolumeMin"
        Me.BtnVolumeMin.Size = New System.Drawing.Size(20, 28)
        Me.BtnVolumeMin.Text = "Volume"
        Me.BtnVolumeMin.Visible = False
        '
        'BtnVolumeMax
        '
        Me.BtnVolumeMax.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnVolumeMax.Image = My.Resources.Resources.volume_max
        Me.BtnVolumeMax.Name = "BtnVolumeMax"
        Me.BtnVolumeMax.Size = New System.Drawing.Size(20, 28)
        Me.BtnVolumeMax.Text = "Volume"
        Me.BtnVolumeMax.Visible = False
        '
        'TimerVerificaTabs
        '
        Me.TimerVerificaTabs.Interval = 5000
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(1, 790)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1134, 1)
        Me.Panel5.TabIndex = 13
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 95)
        Me.ListBox1.TabIndex = 15
        Me.ListBox1.Visible = False
        '
        'MenuPlayList
        '
        Me.MenuPlayList.BackColor = System.Drawing.Color.White
        Me.MenuPlayList.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuPlayList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnPlay, Me.BtnParar, Me.BtnAnterior, Me.BtnProximo, Me.ToolStripSeparator21, Me.BtnMp3Player, Me.ControleToolStripMenuItem})
        Me.MenuPlayList.Name = "CmsPlayList"
        Me.MenuPlayList.Size = New System.Drawing.Size(125, 166)
        '
        'BtnPlay
        '
        Me.BtnPlay.Image = My.Resources.Resources.play20x20
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Size = New System.Drawing.Size(124, 26)
        Me.BtnPlay.Tag = "10022"
        Me.BtnPlay.Text = "Iniciar"
        '
        'BtnParar
        '
        Me.BtnParar.Enabled = False
        Me.BtnParar.Image = My.Resources.Resources.stop20x20
        Me.BtnParar.Name = "BtnParar"
        Me.BtnParar.Size = New System.Drawing.Size(124, 26)
        Me.BtnParar.Tag = "10021"
        Me.BtnParar.Text = "Parar"
        '
        'BtnAnterior
        '
        Me.BtnAnterior.Enabled = False
        Me.BtnAnterior.Image = My.Resources.Resources.anterior20x20
        Me.BtnAnterior.Name = "BtnAnterior"
        Me.BtnAnterior.Size = New System.Drawing.Size(124, 26)
        Me.BtnAnterior.Tag = "10015"
        Me.BtnAnterior.Text = "Anterior"
        Me.BtnAnterior.Visible = False
        '
        'BtnProximo
        '
        Me.BtnProximo.Enabled = False
        Me.BtnProximo.Image = My.Resources.Resources.proximo20x20
        Me.BtnProximo.Name = "BtnProximo"
        Me.BtnProximo.Size = New System.Drawing.Size(124, 26)
        Me.BtnProximo.Tag = "10016"
        Me.BtnProximo.Text = "Próximo"
        Me.BtnProximo.Visible = False
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(121, 6)
        '
        'BtnMp3Player
        '
        Me.BtnMp3Player.Image = My.Resources.Resources.musica20x20
        Me.BtnMp3Player.Name = "BtnMp3Player"
        Me.BtnMp3Player.Size = New System.Drawing.Size(124, 26)
        Me.BtnMp3Player.Text = "Playlist"
        '
        'ControleToolStripMenuItem
        '
        Me.ControleToolStripMenuItem.Image = My.Resources.Resources.controle24x24
        Me.ControleToolStripMenuItem.Name = "ControleToolStripMenuItem"
        Me.ControleToolStripMenuItem.Size = New System.Drawing.Size(124, 26)
        Me.ControleToolStripMenuItem.Text = "Controle"
        '
        'TimerMP3
        '
        Me.TimerMP3.Interval = 4000
        '
        'TimerMP3Duracao
        '
        Me.TimerMP3Duracao.Interval = _SettingsSysMenuID
        '
        'MenuAbaConexao
        '
        Me.MenuAbaConexao.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuAbaConexaoPropriedade, Me.MenuAbaConexaoTelnet, Me.MenuAbaConexaoReconectar, Me.ToolStripSeparator23, Me.MenuAbaConexaoFechar})
        Me.MenuAbaConexao.Name = "MenuAbaConexao"
        Me.MenuAbaConexao.Size = New System.Drawing.Size(144, 98)
        '
        'MenuAbaConexaoPropriedade
        '
        Me.MenuAbaConexaoPropriedade.Image = My.Resources.Resources.propriedades
        Me.MenuAbaConexaoPropriedade.Name = "MenuAbaConexaoPropriedade"
        Me.MenuAbaConexaoPropriedade.Size = New System.Drawing.Size(143, 22)
        Me.MenuAbaConexaoPropriedade.Tag = "10050"
        Me.MenuAbaConexaoPropriedade.Text = "Propriedades"
        '
        'MenuAbaConexaoTelnet
        '
        Me.MenuAbaConexaoTelnet.Image = My.Resources.Resources.putty16x16
        Me.MenuAbaConexaoTelnet.Name = "MenuAbaConexaoTelnet"
        Me.MenuAbaConexaoTelnet.Size = New System.Drawing.Size(143, 22)
        Me.MenuAbaConexaoTelnet.Tag = "10053"
        Me.MenuAbaConexaoTelnet.Text = "Telnet"
        '
        'MenuAbaConexaoReconectar
        '
        Me.MenuAbaConexaoReconectar.Image = My.Resources.Resources.atualizar
        Me.MenuAbaConexaoReconectar.Name = "MenuAbaConexaoReconectar"
        Me.MenuAbaConexaoReconectar.Size = New System.Drawing.Size(143, 22)
        Me.MenuAbaConexaoReconectar.Tag = "10045"
        Me.MenuAbaConexaoReconectar.Text = "Reconectar"
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(140, 6)
        '
        'MenuAbaConexaoFechar
        '
        Me.MenuAbaConexaoFechar.Image = My.Resources.Resources.computador_excluir
        Me.MenuAbaConexaoFechar.Name = "MenuAbaConexaoFechar"
        Me.MenuAbaConexaoFechar.Size = New System.Drawing.Size(143, 22)
        Me.MenuAbaConexaoFechar.Tag = "10033"
        Me.MenuAbaConexaoFechar.Text = "Fechar"
        '
        'WMP1
        '
        Me.WMP1.Enabled = True
        Me.WMP1.Location = New System.Drawing.Point(249, 5)
        Me.WMP1.Name = "WMP1"
        Me.WMP1.OcxState = CType(resources.GetObject("WMP1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WMP1.Size = New System.Drawing.Size(34, 30)
        Me.WMP1.TabIndex = 14
        Me.WMP1.Visible = False
        '
        'BtnNovoGroup
        '
        Me.BtnNovoGroup.BackColor = System.Drawing.Color.Transparent
        Me.BtnNovoGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNovoGroup.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnNovoGroup.FlatAppearance.BorderSize = 0
        Me.BtnNovoGroup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNovoGroup.Image = My.Resources.Resources.add_folder_24x24
        Me.BtnNovoGroup.Location = New System.Drawing.Point(214, 0)
        Me.BtnNovoGroup.Name = "BtnNovoGroup"
        Me.BtnNovoGroup.Size = New System.Drawing.Size(30, 33)
        Me.BtnNovoGroup.TabIndex = 14
        Me.BtnNovoGroup.TabStop = False
        Me.BtnNovoGroup.Tag = "T1007"
        Me.BtnNovoGroup.UseVisualStyleBackColor = False
        '
        'BtnNovoWebDisk
        '
        Me.BtnNovoWebDisk.BackColor = System.Drawing.Color.Transparent
        Me.BtnNovoWebDisk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNovoWebDisk.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnNovoWebDisk.FlatAppearance.BorderSize = 0
        Me.BtnNovoWebDisk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNovoWebDisk.Image = My.Resources.Resources.add_cloud_32x32
        Me.BtnNovoWebDisk.Location = New System.Drawing.Point(181, 0)
        Me.BtnNovoWebDisk.Name = "BtnNovoWebDisk"
        Me.BtnNovoWebDisk.Size = New System.Drawing.Size(33, 33)
        Me.BtnNovoWebDisk.TabIndex = 16
        Me.BtnNovoWebDisk.TabStop = False
        Me.BtnNovoWebDisk.Tag = "T1009"
        Me.BtnNovoWebDisk.UseVisualStyleBackColor = False
        Me.BtnNovoWebDisk.Visible = False
        '
        'BtnNovaImpressora
        '
        Me.BtnNovaImpressora.BackColor = System.Drawing.Color.Transparent
        Me.BtnNovaImpressora.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNovaImpressora.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnNovaImpressora.FlatAppearance.BorderSize = 0
        Me.BtnNovaImpressora.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNovaImpressora.Image = My.Resources.Resources.add_printer_24x24
        Me.BtnNovaImpressora.Location = New System.Drawing.Point(151, 0)
        Me.BtnNovaImpressora.Name = "BtnNovaImpressora"
        Me.BtnNovaImpressora.Size = New System.Drawing.Size(30, 33)
        Me.BtnNovaImpressora.TabIndex = 8
        Me.BtnNovaImpressora.TabStop = False
        Me.BtnNovaImpressora.Tag = "T1006"
        Me.BtnNovaImpressora.UseVisualStyleBackColor = False
        '
        'BtnNovoServidor
        '
        Me.BtnNovoServidor.BackColor = System.Drawing.Color.Transparent
        Me.BtnNovoServidor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNovoServidor.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnNovoServidor.FlatAppearance.BorderSize = 0
        Me.BtnNovoServidor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNovoServidor.Image = My.Resources.Resources.add_computer_24x24
        Me.BtnNovoServidor.Location = New System.Drawing.Point(121, 0)
        Me.BtnNovoServidor.Name = "BtnNovoServidor"
        Me.BtnNovoServidor.Size = New System.Drawing.Size(30, 33)
        Me.BtnNovoServidor.TabIndex = 13
        Me.BtnNovoServidor.TabStop = False
        Me.BtnNovoServidor.Tag = "T1005"
        Me.BtnNovoServidor.UseVisualStyleBackColor = False
        '
        'btnAtualizarLista
        '
        Me.btnAtualizarLista.BackColor = System.Drawing.Color.Transparent
        Me.btnAtualizarLista.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAtualizarLista.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAtualizarLista.FlatAppearance.BorderSize = 0
        Me.btnAtualizarLista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAtualizarLista.Image = My.Resources.Resources.reload24x24
        Me.btnAtualizarLista.Location = New System.Drawing.Point(91, 0)
        Me.btnAtualizarLista.Name = "btnAtualizarLista"
        Me.btnAtualizarLista.Size = New System.Drawing.Size(30, 33)
        Me.btnAtualizarLista.TabIndex = 6
        Me.btnAtualizarLista.TabStop = False
        Me.btnAtualizarLista.Tag = "T1002"
        Me.btnAtualizarLista.UseVisualStyleBackColor = False
        '
        'BtnManutencao
        '
        Me.BtnManutencao.BackColor = System.Drawing.Color.Transparent
        Me.BtnManutencao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnManutencao.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnManutencao.FlatAppearance.BorderSize = 0
        Me.BtnManutencao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnManutencao.Image = My.Resources.Resources.preferencias_preto24x24
        Me.BtnManutencao.Location = New System.Drawing.Point(61, 0)
        Me.BtnManutencao.Name = "BtnManutencao"
        Me.BtnManutencao.Size = New System.Drawing.Size(30, 33)
        Me.BtnManutencao.TabIndex = 15
        Me.BtnManutencao.TabStop = False
        Me.BtnManutencao.Tag = "T1008"
        Me.BtnManutencao.UseVisualStyleBackColor = False
        '
        'BtnPreferencias
        '
        Me.BtnPreferencias.BackColor = System.Drawing.Color.Transparent
        Me.BtnPreferencias.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPreferencias.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnPreferencias.FlatAppearance.BorderSize = 0
        Me.BtnPreferencias.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPreferencias.Image = My.Resources.Resources.setting24x24
        Me.BtnPreferencias.Location = New System.Drawing.Point(31, 0)
        Me.BtnPreferencias.Name = "BtnPreferencias"
        Me.BtnPreferencias.Size = New System.Drawing.Size(30, 33)
        Me.BtnPreferencias.TabIndex = 12
        Me.BtnPreferencias.TabStop = False
        Me.BtnPreferencias.Tag = "T1004"
        Me.BtnPreferencias.UseVisualStyleBackColor = False
        '
        'btnMenu
        '
        Me.btnMenu.BackColor = System.Drawing.Color.Transparent
        Me.btnMenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnMenu.FlatAppearance.BorderSize = 0
        Me.btnMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu.Image = My.Resources.Resources.menudefault
        Me.btnMenu.Location = New System.Drawing.Point(1, 0)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(30, 33)
        Me.btnMenu.TabIndex = 0
        Me.btnMenu.TabStop = False
        Me.btnMenu.Tag = "T1001"
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'FrmTelaInicial
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1136, 825)
        Me.Controls.Add(Me.WMP1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1152, 818)
        Me.Name = "FrmTelaInicial"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "nameprogram"
        Me.Text = "Gerenciador de Conexão Remota"
        Me.Panel1.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.PainelConexoes.ResumeLayout(False)
        Me.Propriedades.ResumeLayout(False)
        Me.PainelDispositivos.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.MenuArvore.ResumeLayout(False)
        Me.PainelMenu1.ResumeLayout(False)
        Me.PainelMenu1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.PicListaMenuBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicListaMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelStatusBar.ResumeLayout(False)
        Me.PainelStatusBar.PerformLayout()
        Me.MenuBarraStatus.ResumeLayout(False)
        Me.PainelPlugin.ResumeLayout(False)
        Me.PainelPlugin.PerformLayout()
        CType(Me.btnMenuPlugin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelComboPlugin.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelConexaoRapida.ResumeLayout(False)
        Me.PainelConexaoRapida.PerformLayout()
        CType(Me.btnConexaoRapida, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelComboConexao.ResumeLayout(False)
        Me.PainelComboConexao.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelBusca.ResumeLayout(False)
        Me.PainelBusca.PerformLayout()
        CType(Me.btnPesquisaRapida, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelComboPesquisa.ResumeLayout(False)
        Me.PanelComboPesquisa.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnIdioma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.MenuDeMenus.ResumeLayout(False)
        Me.MenuTabs.ResumeLayout(False)
        Me.MenuBotaoMenu.ResumeLayout(False)
        Me.MenuGrupos.ResumeLayout(False)
        Me.MenuBotaoNovo.ResumeLayout(False)
        Me.MenuBotao.ResumeLayout(False)
        Me.MenuBotoes.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuPlayList.ResumeLayout(False)
        Me.MenuAbaConexao.ResumeLayout(False)
        CType(Me.WMP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
