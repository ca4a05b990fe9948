Partial Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrefrencias))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MetroTabControl1 = New MetroFramework.Controls.MetroTabControl()
        Me.TabPageGeral = New MetroFramework.Controls.MetroTabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkMostrarNovidades = New System.Windows.Forms.CheckBox()
        Me.ChkMostrarAtalhos = New System.Windows.Forms.CheckBox()
        Me.ChkMostrarProgramas = New System.Windows.Forms.CheckBox()
        Me.ChkMostrarPlayer = New System.Windows.Forms.CheckBox()
        Me.ChkExecutaConsultaSQL = New System.Windows.Forms.CheckBox()
        Me.ChkAtualizarJanelasAtivas = New System.Windows.Forms.CheckBox()
        Me.ChkAssociar = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkMostrarLocalizacaoTitulo = New System.Windows.Forms.CheckBox()
        Me.chkMostrarEnderecoTitulo = New System.Windows.Forms.CheckBox()
        Me.chkHistorico = New System.Windows.Forms.CheckBox()
        Me.chkMinimizaLista = New System.Windows.Forms.CheckBox()
        Me.chkSair = New System.Windows.Forms.CheckBox()
        Me.chkFecharGuiaBotaoMeio = New System.Windows.Forms.CheckBox()
        Me.chkMinimizar = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LblFormato = New System.Windows.Forms.Label()
        Me.LblExemplo = New System.Windows.Forms.Label()
        Me.RbCapTudo = New System.Windows.Forms.RadioButton()
        Me.RbMin = New System.Windows.Forms.RadioButton()
        Me.RbMai = New System.Windows.Forms.RadioButton()
        Me.RbNormal = New System.Windows.Forms.RadioButton()
        Me.grpImagem = New System.Windows.Forms.GroupBox()
        Me.lblInformeImagem = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.txtDestinoImagem = New System.Windows.Forms.TextBox()
        Me.lblGeral = New System.Windows.Forms.Label()
        Me.TabPageCloudDrive = New MetroFramework.Controls.MetroTabPage()
        Me.MetroTabControl2 = New MetroFramework.Controls.MetroTabControl()
        Me.MTPSybevanDrive = New MetroFramework.Controls.MetroTabPage()
        Me.TxtCloudSYBEVANSenha = New SYBEVAN.TextBoxSenha()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.BtnSybevanInfo = New System.Windows.Forms.Button()
        Me.LblSybevanTotal = New System.Windows.Forms.Label()
        Me.LblSybevanUsado = New System.Windows.Forms.Label()
        Me.LblSybevanDisponivel = New System.Windows.Forms.Label()
        Me.BtnSalvarSYBEVAN = New System.Windows.Forms.Button()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtCloudSYBEVANChave = New System.Windows.Forms.TextBox()
        Me.TxtCloudSYBEVANUsuario = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.MTPGoogleDrive = New MetroFramework.Controls.MetroTabPage()
        Me.GroupBoxGoogleDrive = New System.Windows.Forms.GroupBox()
        Me.LblGoogleTotal = New System.Windows.Forms.Label()
        Me.LblGoogleUsado = New System.Windows.Forms.Label()
        Me.LblGoogleLixeira = New System.Windows.Forms.Label()
        Me.LblGoogleDisponivel = New System.Windows.Forms.Label()
        Me.BtnGoogleVerificar = New System.Windows.Forms.Button()
        Me.Foto = New System.Windows.Forms.PictureBox()
        Me.LblGoogleDisplayName = New System.Windows.Forms.Label()
        Me.LblGoogleEmail = New System.Windows.Forms.Label()
        Me.BtnGoogleAtivar = New System.Windows.Forms.Button()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.MTPMegaUpload = New MetroFramework.Controls.MetroTabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnMegaInfo = New System.Windows.Forms.Button()
        Me.LblTotalQuota = New System.Windows.Forms.Label()
        Me.LblUsedQuota = New System.Windows.Forms.Label()
        Me.LblAvailableQuota = New System.Windows.Forms.Label()
        Me.BtnSalvarMega = New System.Windows.Forms.Button()
        Me.TxtMegaRecoveryKey = New System.Windows.Forms.TextBox()
        Me.TxtCloudMegaUsuario = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtCloudMegaSenha = New SYBEVAN.TextBoxSenha()
        Me.MTPAmazonDrive = New MetroFramework.Controls.MetroTabPage()
        Me.BtnAtivarAmazon = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MTPDropbox = New MetroFramework.Controls.MetroTabPage()
        Me.BtnAtivarDropbox = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.MTPOneDrive = New MetroFramework.Controls.MetroTabPage()
        Me.BtnAtivarOnedrive = New System.Windows.Forms.Button()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LblTituloNuvem = New System.Windows.Forms.Label()
        Me.TabPageUsuario = New MetroFramework.Controls.MetroTabPage()
        Me.chkEntrarLogin = New System.Windows.Forms.CheckBox()
        Me.btnBloquear = New System.Windows.Forms.Button()
        Me.btnExcluir = New System.Windows.Forms.Button()
        Me.btnAlterar = New System.Windows.Forms.Button()
        Me.btnNovo = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Nome = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Email = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Usuario = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Bloqueado = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPageBackup = New MetroFramework.Controls.MetroTabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnProcurarExportar = New System.Windows.Forms.PictureBox()
        Me.txtDestinoExportar = New System.Windows.Forms.TextBox()
        Me.lblInformePasta = New System.Windows.Forms.Label()
        Me.btnExportarDados = New System.Windows.Forms.Button()
        Me.lblExportarDados = New System.Windows.Forms.Label()
        Me.gbArquivosTransferidos = New System.Windows.Forms.GroupBox()
        Me.WebBrowser = New System.Windows.Forms.WebBrowser()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblCopiaAcao = New System.Windows.Forms.Label()
        Me.lblCopiaArquivo = New System.Windows.Forms.Label()
        Me.chkCopiaOnline = New System.Windows.Forms.CheckBox()
        Me.lblCopia = New System.Windows.Forms.Label()
        Me.btnProcurarCopia = New System.Windows.Forms.PictureBox()
        Me.txtDestinoCopia = New System.Windows.Forms.TextBox()
        Me.btnCopiaSeguranca = New System.Windows.Forms.Button()
        Me.lblInformePasta1 = New System.Windows.Forms.Label()
        Me.TabPageRede = New MetroFramework.Controls.MetroTabPage()
        Me.btnLimpar = New System.Windows.Forms.PictureBox()
        Me.btnArquivoBanco = New System.Windows.Forms.PictureBox()
        Me.txtBancoDados = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rtbSobreTelnet = New System.Windows.Forms.RichTextBox()
        Me.btnProcurarTelnet = New System.Windows.Forms.PictureBox()
        Me.txtTelnet = New System.Windows.Forms.TextBox()
        Me.lblInformeTelnet = New System.Windows.Forms.Label()
        Me.lblTelnet = New System.Windows.Forms.Label()
        Me.chkOnline = New System.Windows.Forms.CheckBox()
        Me.lblRede = New System.Windows.Forms.Label()
        Me.TabPageIdiomas = New MetroFramework.Controls.MetroTabPage()
        Me.ChkMostrarIdioma = New System.Windows.Forms.CheckBox()
        Me.lblEditor = New System.Windows.Forms.LinkLabel()
        Me.lblSigla = New System.Windows.Forms.Label()
        Me.lblArquivoIdioma = New System.Windows.Forms.Label()
        Me.txtData = New System.Windows.Forms.Label()
        Me.txtVersao = New System.Windows.Forms.Label()
        Me.txtAutor = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me.txtIdioma = New System.Windows.Forms.Label()
        Me.lblVersao = New System.Windows.Forms.Label()
        Me.lblAutor = New System.Windows.Forms.Label()
        Me.lblIdioma = New System.Windows.Forms.Label()
        Me.PainelComboConexao = New System.Windows.Forms.Panel()
        Me.picImagem = New System.Windows.Forms.PictureBox()
        Me.cbmIdioma = New System.Windows.Forms.ComboBox()
        Me.lblIdiomaAviso = New System.Windows.Forms.Label()
        Me.lblIdiomas = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LabelLinkRegistro = New System.Windows.Forms.LinkLabel()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSalvar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ListaImagemFlags = New System.Windows.Forms.ImageList(Me.components)
        Me.FDB = New System.Windows.Forms.FolderBrowserDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OFDBanco = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.FolderBrowserDialog1 = New WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser(Me.components)
        Me.TextBoxSenha1 = New SYBEVAN.TextBoxSenha()
        Me.Panel1.SuspendLayout()
        Me.MetroTabControl1.SuspendLayout()
        Me.TabPageGeral.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpImagem.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageCloudDrive.SuspendLayout()
        Me.MetroTabControl2.SuspendLayout()
        Me.MTPSybevanDrive.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MTPGoogleDrive.SuspendLayout()
        Me.GroupBoxGoogleDrive.SuspendLayout()
        CType(Me.Foto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MTPMegaUpload.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MTPAmazonDrive.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MTPDropbox.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MTPOneDrive.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageUsuario.SuspendLayout()
        Me.TabPageBackup.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.btnProcurarExportar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbArquivosTransferidos.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.btnProcurarCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageRede.SuspendLayout()
        CType(Me.btnLimpar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnArquivoBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnProcurarTelnet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageIdiomas.SuspendLayout()
        Me.PainelComboConexao.SuspendLayout()
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.MetroTabControl1)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(787, 418)
        Me.Panel1.TabIndex = 1
        '
        'MetroTabControl1
        '
        Me.MetroTabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.MetroTabControl1.Controls.Add(Me.TabPageGeral)
        Me.MetroTabControl1.Controls.Add(Me.TabPageBackup)
        Me.MetroTabControl1.Controls.Add(Me.TabPageCloudDrive)
        Me.MetroTabControl1.Controls.Add(Me.TabPageUsuario)
        Me.MetroTabControl1.Controls.Add(Me.TabPageRede)
        Me.MetroTabControl1.Controls.Add(Me.TabPageIdiomas)
        Me.MetroTabControl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MetroTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MetroTabControl1.Location = New System.Drawing.Point(5, 5)
        Me.MetroTabControl1.Name = "MetroTabControl1"
        Me.MetroTabControl1.SelectedIndex = 3
        Me.MetroTabControl1.Size = New System.Drawing.Size(777, 381)
        Me.MetroTabControl1.TabIndex = 2
        Me.MetroTabControl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroTabControl1.UseSelectable = True
        '
        'TabPageGeral
        '
        Me.TabPageGeral.BackColor = System.Drawing.Color.White
        Me.TabPageGeral.Controls.Add(Me.GroupBox4)
        Me.TabPageGeral.Controls.Add(Me.GroupBox3)
        Me.TabPageGeral.Controls.Add(Me.GroupBox1)
        Me.TabPageGeral.Controls.Add(Me.grpImagem)
        Me.TabPageGeral.Controls.Add(Me.lblGeral)
        Me.TabPageGeral.HorizontalScrollbarBarColor = True
        Me.TabPageGeral.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageGeral.HorizontalScrollbarSize = 8
        Me.TabPageGeral.Location = New System.Drawing.Point(4, 41)
        Me.TabPageGeral.Name = "TabPageGeral"
        Me.TabPageGeral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageGeral.Size = New System.Drawing.Size(769, 336)
        Me.TabPageGeral.TabIndex = 0
        Me.TabPageGeral.Tag = "10002"
        Me.TabPageGeral.Text = "Geral"
        Me.TabPageGeral.VerticalScrollbarBarColor = True
        Me.TabPageGeral.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageGeral.VerticalScrollbarSize = 10
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkMostrarNovidades)
        Me.GroupBox4.Controls.Add(Me.ChkMostrarAtalhos)
        Me.GroupBox4.Controls.Add(Me.ChkMostrarProgramas)
        Me.GroupBox4.Controls.Add(Me.ChkMostrarPlayer)
        Me.GroupBox4.Controls.Add(Me.ChkExecutaConsultaSQL)
        Me.GroupBox4.Controls.Add(Me.ChkAtualizarJanelasAtivas)
        Me.GroupBox4.Controls.Add(Me.ChkAssociar)
        Me.GroupBox4.Location = New System.Drawing.Point(386, 105)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(368, 154)
        Me.GroupBox4.TabIndex = 26
        Me.GroupBox4.TabStop = False
        '
        'chkMostrarNovidades
        '
        Me.chkMostrarNovidades.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMostrarNovidades.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMostrarNovidades.Location = New System.Drawing.Point(7, 12)
        Me.chkMostrarNovidades.Name = "chkMostrarNovidades"
        Me.chkMostrarNovidades.Size = New System.Drawing.Size(350, 19)
        Me.chkMostrarNovidades.TabIndex = 3
        Me.chkMostrarNovidades.Tag = "10036"
        Me.chkMostrarNovidades.Text = "Mostrar novidades (Melhorias, tecnologia, web, etc)"
        Me.chkMostrarNovidades.UseVisualStyleBackColor = True
        '
        'ChkMostrarAtalhos
        '
        Me.ChkMostrarAtalhos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkMostrarAtalhos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkMostrarAtalhos.Location = New System.Drawing.Point(7, 130)
        Me.ChkMostrarAtalhos.Name = "ChkMostrarAtalhos"
        Me.ChkMostrarAtalhos.Size = New System.Drawing.Size(350, 19)
        Me.ChkMostrarAtalhos.TabIndex = 5
        Me.ChkMostrarAtalhos.Tag = "10069"
        Me.ChkMostrarAtalhos.Text = "Exibir atalhos na tela inicial"
        Me.ChkMostrarAtalhos.UseVisualStyleBackColor = True
        '
        'ChkMostrarProgramas
        '
        Me.ChkMostrarProgramas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkMostrarProgramas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkMostrarProgramas.Location = New System.Drawing.Point(7, 111)
        Me.ChkMostrarProgramas.Name = "ChkMostrarProgramas"
        Me.ChkMostrarProgramas.Size = New System.Drawing.Size(350, 19)
        Me.ChkMostrarProgramas.TabIndex = 5
        Me.ChkMostrarProgramas.Tag = "10068"
        Me.ChkMostrarProgramas.Text = "Exibir plugins na tela inicial"
        Me.ChkMostrarProgramas.UseVisualStyleBackColor = True
        '
        'ChkMostrarPlayer
        '
        Me.ChkMostrarPlayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkMostrarPlayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkMostrarPlayer.Location = New System.Drawing.Point(7, 91)
        Me.ChkMostrarPlayer.Name = "ChkMostrarPlayer"
        Me.ChkMostrarPlayer.Size = New System.Drawing.Size(350, 19)
        Me.ChkMostrarPlayer.TabIndex = 5
        Me.ChkMostrarPlayer.Tag = "10067"
        Me.ChkMostrarPlayer.Text = "Exibir mini player"
        Me.ChkMostrarPlayer.UseVisualStyleBackColor = True
        '
        'ChkExecutaConsultaSQL
        '
        Me.ChkExecutaConsultaSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkExecutaConsultaSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkExecutaConsultaSQL.Location = New System.Drawing.Point(7, 72)
        Me.ChkExecutaConsultaSQL.Name = "ChkExecutaConsultaSQL"
        Me.ChkExecutaConsultaSQL.Size = New System.Drawing.Size(350, 19)
        Me.ChkExecutaConsultaSQL.TabIndex = 5
        Me.ChkExecutaConsultaSQL.Tag = "10066"
        Me.ChkExecutaConsultaSQL.Text = "Executar consulta SQL ao abrir script SELECT?"
        Me.ChkExecutaConsultaSQL.UseVisualStyleBackColor = True
        '
        'ChkAtualizarJanelasAtivas
        '
        Me.ChkAtualizarJanelasAtivas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAtualizarJanelasAtivas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkAtualizarJanelasAtivas.Location = New System.Drawing.Point(7, 52)
        Me.ChkAtualizarJanelasAtivas.Name = "ChkAtualizarJanelasAtivas"
        Me.ChkAtualizarJanelasAtivas.Size = New System.Drawing.Size(350, 19)
        Me.ChkAtualizarJanelasAtivas.TabIndex = 5
        Me.ChkAtualizarJanelasAtivas.Tag = "10065"
        Me.ChkAtualizarJanelasAtivas.Text = "Ao atualizar grupos de conexão, não encerrar janelas ativas"
        Me.ChkAtualizarJanelasAtivas.UseVisualStyleBackColor = True
        '
        'ChkAssociar
        '
        Me.ChkAssociar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAssociar.Enabled = False
        Me.ChkAssociar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkAssociar.Location = New System.Drawing.Point(7, 32)
        Me.ChkAssociar.Name = "ChkAssociar"
        Me.ChkAssociar.Size = New System.Drawing.Size(350, 19)
        Me.ChkAssociar.TabIndex = 4
        Me.ChkAssociar.Tag = "10064"
        Me.ChkAssociar.Text = "Associar a extensão .SQL ao programa"
        Me.ChkAssociar.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkMostrarLocalizacaoTitulo)
        Me.GroupBox3.Controls.Add(Me.chkMostrarEnderecoTitulo)
        Me.GroupBox3.Controls.Add(Me.chkHistorico)
        Me.GroupBox3.Controls.Add(Me.chkMinimizaLista)
        Me.GroupBox3.Controls.Add(Me.chkSair)
        Me.GroupBox3.Controls.Add(Me.chkFecharGuiaBotaoMeio)
        Me.GroupBox3.Controls.Add(Me.chkMinimizar)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 105)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(368, 154)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        '
        'chkMostrarLocalizacaoTitulo
        '
        Me.chkMostrarLocalizacaoTitulo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMostrarLocalizacaoTitulo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMostrarLocalizacaoTitulo.Location = New System.Drawing.Point(7, 130)
        Me.chkMostrarLocalizacaoTitulo.Name = "chkMostrarLocalizacaoTitulo"
        Me.chkMostrarLocalizacaoTitulo.Size = New System.Drawing.Size(350, 19)
        Me.chkMostrarLocalizacaoTitulo.TabIndex = 2
        Me.chkMostrarLocalizacaoTitulo.Tag = "10035"
        Me.chkMostrarLocalizacaoTitulo.Text = "Mostrar localização no título da guia"
        Me.chkMostrarLocalizacaoTitulo.UseVisualStyleBackColor = True
        '
        'chkMostrarEnderecoTitulo
        '
        Me.chkMostrarEnderecoTitulo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMostrarEnderecoTitulo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMostrarEnderecoTitulo.Location = New System.Drawing.Point(7, 111)
        Me.chkMostrarEnderecoTitulo.Name = "chkMostrarEnderecoTitulo"
        Me.chkMostrarEnderecoTitulo.Size = New System.Drawing.Size(350, 19)
        Me.chkMostrarEnderecoTitulo.TabIndex = 1
        Me.chkMostrarEnderecoTitulo.Tag = "10014"
        Me.chkMostrarEnderecoTitulo.Text = "Mostrar endereço (servidor) no título da guia"
        Me.chkMostrarEnderecoTitulo.UseVisualStyleBackColor = True
        '
        'chkHistorico
        '
        Me.chkHistorico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkHistorico.Enabled = False
        Me.chkHistorico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkHistorico.Location = New System.Drawing.Point(7, 12)
        Me.chkHistorico.Name = "chkHistorico"
        Me.chkHistorico.Size = New System.Drawing.Size(350, 19)
        Me.chkHistorico.TabIndex = 1
        Me.chkHistorico.Tag = "10009"
        Me.chkHistorico.Text = "Limpar histórico a cada 30 dias"
        Me.chkHistorico.UseVisualStyleBackColor = True
        '
        'chkMinimizaLista
        '
        Me.chkMinimizaLista.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMinimizaLista.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMinimizaLista.Location = New System.Drawing.Point(7, 32)
        Me.chkMinimizaLista.Name = "chkMinimizaLista"
        Me.chkMinimizaLista.Size = New System.Drawing.Size(350, 19)
        Me.chkMinimizaLista.TabIndex = 2
        Me.chkMinimizaLista.Tag = "10010"
        Me.chkMinimizaLista.Text = "Fechar Lista de Dispositivos/Menus ao abrir programa"
        Me.chkMinimizaLista.UseVisualStyleBackColor = True
        '
        'chkSair
        '
        Me.chkSair.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSair.Location = New System.Drawing.Point(7, 72)
        Me.chkSair.Name = "chkSair"
        Me.chkSair.Size = New System.Drawing.Size(350, 19)
        Me.chkSair.TabIndex = 4
        Me.chkSair.Tag = "10012"
        Me.chkSair.Text = "Sair do programa sem perguntar"
        Me.chkSair.UseVisualStyleBackColor = True
        '
        'chkFecharGuiaBotaoMeio
        '
        Me.chkFecharGuiaBotaoMeio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFecharGuiaBotaoMeio.Enabled = False
        Me.chkFecharGuiaBotaoMeio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFecharGuiaBotaoMeio.Location = New System.Drawing.Point(7, 91)
        Me.chkFecharGuiaBotaoMeio.Name = "chkFecharGuiaBotaoMeio"
        Me.chkFecharGuiaBotaoMeio.Size = New System.Drawing.Size(350, 19)
        Me.chkFecharGuiaBotaoMeio.TabIndex = 5
        Me.chkFecharGuiaBotaoMeio.Tag = "10013"
        Me.chkFecharGuiaBotaoMeio.Text = "Fechar guia com o botão do meio do mouse"
        Me.chkFecharGuiaBotaoMeio.UseVisualStyleBackColor = True
        '
        'chkMinimizar
        '
        Me.chkMinimizar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMinimizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMinimizar.Location = New System.Drawing.Point(7, 52)
        Me.chkMinimizar.Name = "chkMinimizar"
        Me.chkMinimizar.Size = New System.Drawing.Size(350, 19)
        Me.chkMinimizar.TabIndex = 3
        Me.chkMinimizar.Tag = "10011"
        Me.chkMinimizar.Text = "Minimizar ao fechar programa"
        Me.chkMinimizar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LblFormato)
        Me.GroupBox1.Controls.Add(Me.LblExemplo)
        Me.GroupBox1.Controls.Add(Me.RbCapTudo)
        Me.GroupBox1.Controls.Add(Me.RbMin)
        Me.GroupBox1.Controls.Add(Me.RbMai)
        Me.GroupBox1.Controls.Add(Me.RbNormal)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 262)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(742, 70)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = "10055"
        Me.GroupBox1.Text = "Alterar caixa dos caracteres"
        '
        'LblFormato
        '
        Me.LblFormato.AutoSize = True
        Me.LblFormato.Location = New System.Drawing.Point(443, 21)
        Me.LblFormato.Name = "LblFormato"
        Me.LblFormato.Size = New System.Drawing.Size(13, 13)
        Me.LblFormato.TabIndex = 2
        Me.LblFormato.Text = "0"
        Me.LblFormato.Visible = False
        '
        'LblExemplo
        '
        Me.LblExemplo.AutoSize = True
        Me.LblExemplo.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExemplo.ForeColor = System.Drawing.Color.Red
        Me.LblExemplo.Location = New System.Drawing.Point(323, 42)
        Me.LblExemplo.Name = "LblExemplo"
        Me.LblExemplo.Size = New System.Drawing.Size(152, 19)
        Me.LblExemplo.TabIndex = 1
        Me.LblExemplo.Tag = "10060"
        Me.LblExemplo.Text = "Exemplo de formatação"
        '
        'RbCapTudo
        '
        Me.RbCapTudo.AutoSize = True
        Me.RbCapTudo.Location = New System.Drawing.Point(107, 44)
        Me.RbCapTudo.Name = "RbCapTudo"
        Me.RbCapTudo.Size = New System.Drawing.Size(143, 17)
        Me.RbCapTudo.TabIndex = 0
        Me.RbCapTudo.TabStop = True
        Me.RbCapTudo.Tag = "10059"
        Me.RbCapTudo.Text = "Capitalize Cada Palavra"
        Me.RbCapTudo.UseVisualStyleBackColor = True
        '
        'RbMin
        '
        Me.RbMin.AutoSize = True
        Me.RbMin.Location = New System.Drawing.Point(11, 45)
        Me.RbMin.Name = "RbMin"
        Me.RbMin.Size = New System.Drawing.Size(83, 17)
        Me.RbMin.TabIndex = 0
        Me.RbMin.TabStop = True
        Me.RbMin.Tag = "10058"
        Me.RbMin.Text = "Minúsculas"
        Me.RbMin.UseVisualStyleBackColor = True
        '
        'RbMai
        '
        Me.RbMai.AutoSize = True
        Me.RbMai.Location = New System.Drawing.Point(107, 21)
        Me.RbMai.Name = "RbMai"
        Me.RbMai.Size = New System.Drawing.Size(82, 17)
        Me.RbMai.TabIndex = 0
        Me.RbMai.TabStop = True
        Me.RbMai.Tag = "10057"
        Me.RbMai.Text = "Maiúsculas"
        Me.RbMai.UseVisualStyleBackColor = True
        '
        'RbNormal
        '
        Me.RbNormal.AutoSize = True
        Me.RbNormal.Location = New System.Drawing.Point(11, 22)
        Me.RbNormal.Name = "RbNormal"
        Me.RbNormal.Size = New System.Drawing.Size(62, 17)
        Me.RbNormal.TabIndex = 0
        Me.RbNormal.TabStop = True
        Me.RbNormal.Tag = "10056"
        Me.RbNormal.Text = "Normal"
        Me.RbNormal.UseVisualStyleBackColor = True
        '
        'grpImagem
        '
        Me.grpImagem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpImagem.Controls.Add(Me.lblInformeImagem)
        Me.grpImagem.Controls.Add(Me.PictureBox4)
        Me.grpImagem.Controls.Add(Me.txtDestinoImagem)
        Me.grpImagem.Location = New System.Drawing.Point(12, 36)
        Me.grpImagem.Name = "grpImagem"
        Me.grpImagem.Size = New System.Drawing.Size(742, 62)
        Me.grpImagem.TabIndex = 0
        Me.grpImagem.TabStop = False
        Me.grpImagem.Tag = "10007"
        Me.grpImagem.Text = "Captura de Imagem"
        '
        'lblInformeImagem
        '
        Me.lblInformeImagem.AutoSize = True
        Me.lblInformeImagem.Location = New System.Drawing.Point(6, 16)
        Me.lblInformeImagem.Name = "lblInformeImagem"
        Me.lblInformeImagem.Size = New System.Drawing.Size(262, 13)
        Me.lblInformeImagem.TabIndex = 18
        Me.lblInformeImagem.Tag = "10008"
        Me.lblInformeImagem.Text = "Informe a pasta de destino da imagem capturada:"
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Image = My.Resources.Resources.procurar16x16
        Me.PictureBox4.Location = New System.Drawing.Point(719, 33)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 20
        Me.PictureBox4.TabStop = False
        '
        'txtDestinoImagem
        '
        Me.txtDestinoImagem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestinoImagem.BackColor = System.Drawing.Color.White
        Me.txtDestinoImagem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDestinoImagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinoImagem.Location = New System.Drawing.Point(6, 31)
        Me.txtDestinoImagem.Name = "txtDestinoImagem"
        Me.txtDestinoImagem.ReadOnly = True
        Me.txtDestinoImagem.Size = New System.Drawing.Size(730, 20)
        Me.txtDestinoImagem.TabIndex = 0
        '
        'lblGeral
        '
        Me.lblGeral.AutoSize = True
        Me.lblGeral.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeral.Location = New System.Drawing.Point(12, 5)
        Me.lblGeral.Name = "lblGeral"
        Me.lblGeral.Size = New System.Drawing.Size(64, 30)
        Me.lblGeral.TabIndex = 23
        Me.lblGeral.Tag = "10006"
        Me.lblGeral.Text = "Geral"
        '
        'TabPageCloudDrive
        '
        Me.TabPageCloudDrive.Controls.Add(Me.MetroTabControl2)
        Me.TabPageCloudDrive.Controls.Add(Me.LblTituloNuvem)
        Me.TabPageCloudDrive.HorizontalScrollbarBarColor = True
        Me.TabPageCloudDrive.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageCloudDrive.HorizontalScrollbarSize = 8
        Me.TabPageCloudDrive.Location = New System.Drawing.Point(4, 41)
        Me.TabPageCloudDrive.Name = "TabPageCloudDrive"
        Me.TabPageCloudDrive.Size = New System.Drawing.Size(769, 336)
        Me.TabPageCloudDrive.TabIndex = 5
        Me.TabPageCloudDrive.Text = "Cloud Drive"
        Me.TabPageCloudDrive.VerticalScrollbarBarColor = True
        Me.TabPageCloudDrive.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageCloudDrive.VerticalScrollbarSize = 10
        '
        'MetroTabControl2
        '
        Me.MetroTabControl2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroTabControl2.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.MetroTabControl2.Controls.Add(Me.MTPSybevanDrive)
        Me.MetroTabControl2.Controls.Add(Me.MTPGoogleDrive)
        Me.MetroTabControl2.Controls.Add(Me.MTPMegaUpload)
        Me.MetroTabControl2.Controls.Add(Me.MTPAmazonDrive)
        Me.MetroTabControl2.Controls.Add(Me.MTPDropbox)
        Me.MetroTabControl2.Controls.Add(Me.MTPOneDrive)
        Me.MetroTabControl2.ItemSize = New System.Drawing.Size(105, 25)
        Me.MetroTabControl2.Location = New System.Drawing.Point(0, 20)
        Me.MetroTabControl2.Multiline = True
        Me.MetroTabControl2.Name = "MetroTabControl2"
        Me.MetroTabControl2.SelectedIndex = 0
        Me.MetroTabControl2.ShowToolTips = True
        Me.MetroTabControl2.Size = New System.Drawing.Size(766, 308)
        Me.MetroTabControl2.Style = MetroFramework.MetroColorStyle.Red
        Me.MetroTabControl2.TabIndex = 4
        Me.MetroTabControl2.UseSelectable = True
        Me.MetroTabControl2.UseStyleColors = True
        '
        'MTPSybevanDrive
        '
        Me.MTPSybevanDrive.Controls.Add(Me.TxtCloudSYBEVANSenha)
        Me.MTPSybevanDrive.Controls.Add(Me.GroupBox5)
        Me.MTPSybevanDrive.Controls.Add(Me.BtnSalvarSYBEVAN)
        Me.MTPSybevanDrive.Controls.Add(Me.PictureBox7)
        Me.MTPSybevanDrive.Controls.Add(Me.Label13)
        Me.MTPSybevanDrive.Controls.Add(Me.TxtCloudSYBEVANChave)
        Me.MTPSybevanDrive.Controls.Add(Me.TxtCloudSYBEVANUsuario)
        Me.MTPSybevanDrive.Controls.Add(Me.Label9)
        Me.MTPSybevanDrive.Controls.Add(Me.Label4)
        Me.MTPSybevanDrive.Controls.Add(Me.Label20)
        Me.MTPSybevanDrive.HorizontalScrollbarBarColor = True
        Me.MTPSybevanDrive.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPSybevanDrive.HorizontalScrollbarSize = 8
        Me.MTPSybevanDrive.Location = New System.Drawing.Point(4, 29)
        Me.MTPSybevanDrive.Name = "MTPSybevanDrive"
        Me.MTPSybevanDrive.Size = New System.Drawing.Size(758, 275)
        Me.MTPSybevanDrive.TabIndex = 1
        Me.MTPSybevanDrive.Tag = "gcrdrive"
        Me.MTPSybevanDrive.Text = "SYBEVAN Drive"
        Me.MTPSybevanDrive.VerticalScrollbarBarColor = True
        Me.MTPSybevanDrive.VerticalScrollbarHighlightOnWheel = False
        Me.MTPSybevanDrive.VerticalScrollbarSize = 10
        '
        'TxtCloudSYBEVANSenha
        '
        Me.TxtCloudSYBEVANSenha.ExibirImagem = False
        Me.TxtCloudSYBEVANSenha.ForeColor = System.Drawing.Color.Black
        Me.TxtCloudSYBEVANSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtCloudSYBEVANSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtCloudSYBEVANSenha.Location = New System.Drawing.Point(421, 131)
        Me.TxtCloudSYBEVANSenha.LostFocusColor = System.Drawing.Color.White
        Me.TxtCloudSYBEVANSenha.Name = "TxtCloudSYBEVANSenha"
        Me.TxtCloudSYBEVANSenha.Size = New System.Drawing.Size(335, 22)
        Me.TxtCloudSYBEVANSenha.TabIndex = 2
        Me.TxtCloudSYBEVANSenha.Tag = ""
        Me.TxtCloudSYBEVANSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtCloudSYBEVANSenha.TextoVazioDescricao = ""
        Me.TxtCloudSYBEVANSenha.UseSystemPasswordChar = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.BackColor = System.Drawing.Color.White
        Me.GroupBox5.Controls.Add(Me.BtnSybevanInfo)
        Me.GroupBox5.Controls.Add(Me.LblSybevanTotal)
        Me.GroupBox5.Controls.Add(Me.LblSybevanUsado)
        Me.GroupBox5.Controls.Add(Me.LblSybevanDisponivel)
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox5.Location = New System.Drawing.Point(77, 31)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(678, 79)
        Me.GroupBox5.TabIndex = 12
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Informação da Conta"
        '
        'BtnSybevanInfo
        '
        Me.BtnSybevanInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSybevanInfo.Location = New System.Drawing.Point(557, 14)
        Me.BtnSybevanInfo.Name = "BtnSybevanInfo"
        Me.BtnSybevanInfo.Size = New System.Drawing.Size(112, 56)
        Me.BtnSybevanInfo.TabIndex = 0
        Me.BtnSybevanInfo.Tag = "10062"
        Me.BtnSybevanInfo.Text = "Verificar"
        Me.BtnSybevanInfo.UseVisualStyleBackColor = True
        '
        'LblSybevanTotal
        '
        Me.LblSybevanTotal.AutoSize = True
        Me.LblSybevanTotal.BackColor = System.Drawing.Color.White
        Me.LblSybevanTotal.Location = New System.Drawing.Point(6, 18)
        Me.LblSybevanTotal.Name = "LblSybevanTotal"
        Me.LblSybevanTotal.Size = New System.Drawing.Size(90, 13)
        Me.LblSybevanTotal.TabIndex = 9
        Me.LblSybevanTotal.Text = "Armazenamento"
        '
        'LblSybevanUsado
        '
        Me.LblSybevanUsado.AutoSize = True
        Me.LblSybevanUsado.BackColor = System.Drawing.Color.White
        Me.LblSybevanUsado.Location = New System.Drawing.Point(6, 37)
        Me.LblSybevanUsado.Name = "LblSybevanUsado"
        Me.LblSybevanUsado.Size = New System.Drawing.Size(125, 13)
        Me.LblSybevanUsado.TabIndex = 10
        Me.LblSybevanUsado.Text = "Armazenamento usado"
        '
        'LblSybevanDisponivel
        '
        Me.LblSybevanDisponivel.AutoSize = True
        Me.LblSybevanDisponivel.BackColor = System.Drawing.Color.White
        Me.LblSybevanDisponivel.Location = New System.Drawing.Point(6, 55)
        Me.LblSybevanDisponivel.Name = "LblSybevanDisponivel"
        Me.LblSybevanDisponivel.Size = New System.Drawing.Size(61, 13)
        Me.LblSybevanDisponivel.TabIndex = 10
        Me.LblSybevanDisponivel.Text = "Disponível"
        '
        'BtnSalvarSYBEVAN
        '
        Me.BtnSalvarSYBEVAN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSalvarSYBEVAN.Location = New System.Drawing.Point(77, 220)
        Me.BtnSalvarSYBEVAN.Name = "BtnSalvarSYBEVAN"
        Me.BtnSalvarSYBEVAN.Size = New System.Drawing.Size(678, 39)
        Me.BtnSalvarSYBEVAN.TabIndex = 4
        Me.BtnSalvarSYBEVAN.Tag = "10063"
        Me.BtnSalvarSYBEVAN.Text = "Salvar"
        Me.BtnSalvarSYBEVAN.UseVisualStyleBackColor = True
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.White
        Me.PictureBox7.Image = My.Resources.Resources.drive_upload
        Me.PictureBox7.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox7.TabIndex = 2
        Me.PictureBox7.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.White
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(73, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 21)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "SYBEVAN Drive"
        '
        'TxtCloudSYBEVANChave
        '
        Me.TxtCloudSYBEVANChave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCloudSYBEVANChave.BackColor = System.Drawing.Color.White
        Me.TxtCloudSYBEVANChave.Location = New System.Drawing.Point(77, 182)
        Me.TxtCloudSYBEVANChave.Name = "TxtCloudSYBEVANChave"
        Me.TxtCloudSYBEVANChave.ReadOnly = True
        Me.TxtCloudSYBEVANChave.Size = New System.Drawing.Size(678, 22)
        Me.TxtCloudSYBEVANChave.TabIndex = 3
        '
        'TxtCloudSYBEVANUsuario
        '
        Me.TxtCloudSYBEVANUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCloudSYBEVANUsuario.Location = New System.Drawing.Point(77, 131)
        Me.TxtCloudSYBEVANUsuario.Name = "TxtCloudSYBEVANUsuario"
        Me.TxtCloudSYBEVANUsuario.Size = New System.Drawing.Size(324, 22)
        Me.TxtCloudSYBEVANUsuario.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(76, 166)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(38, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Chave"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(417, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "10071"
        Me.Label4.Text = "Senha"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(76, 114)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(47, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Tag = "10047"
        Me.Label20.Text = "Usuário"
        '
        'MTPGoogleDrive
        '
        Me.MTPGoogleDrive.Controls.Add(Me.GroupBoxGoogleDrive)
        Me.MTPGoogleDrive.Controls.Add(Me.BtnGoogleAtivar)
        Me.MTPGoogleDrive.Controls.Add(Me.PictureBox8)
        Me.MTPGoogleDrive.Controls.Add(Me.Label15)
        Me.MTPGoogleDrive.HorizontalScrollbarBarColor = True
        Me.MTPGoogleDrive.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPGoogleDrive.HorizontalScrollbarSize = 8
        Me.MTPGoogleDrive.Location = New System.Drawing.Point(4, 29)
        Me.MTPGoogleDrive.Name = "MTPGoogleDrive"
        Me.MTPGoogleDrive.Size = New System.Drawing.Size(758, 275)
        Me.MTPGoogleDrive.TabIndex = 2
        Me.MTPGoogleDrive.Tag = "googledrive"
        Me.MTPGoogleDrive.Text = "Google Drive"
        Me.MTPGoogleDrive.VerticalScrollbarBarColor = True
        Me.MTPGoogleDrive.VerticalScrollbarHighlightOnWheel = False
        Me.MTPGoogleDrive.VerticalScrollbarSize = 10
        '
        'GroupBoxGoogleDrive
        '
        Me.GroupBoxGoogleDrive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxGoogleDrive.BackColor = System.Drawing.Color.White
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleTotal)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleUsado)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleLixeira)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleDisponivel)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.BtnGoogleVerificar)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.Foto)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleDisplayName)
        Me.GroupBoxGoogleDrive.Controls.Add(Me.LblGoogleEmail)
        Me.GroupBoxGoogleDrive.Enabled = False
        Me.GroupBoxGoogleDrive.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBoxGoogleDrive.Location = New System.Drawing.Point(77, 31)
        Me.GroupBoxGoogleDrive.Name = "GroupBoxGoogleDrive"
        Me.GroupBoxGoogleDrive.Size = New System.Drawing.Size(678, 135)
        Me.GroupBoxGoogleDrive.TabIndex = 12
        Me.GroupBoxGoogleDrive.TabStop = False
        Me.GroupBoxGoogleDrive.Text = "Informação da Conta"
        '
        'LblGoogleTotal
        '
        Me.LblGoogleTotal.AutoSize = True
        Me.LblGoogleTotal.BackColor = System.Drawing.Color.White
        Me.LblGoogleTotal.Location = New System.Drawing.Point(77, 53)
        Me.LblGoogleTotal.Name = "LblGoogleTotal"
        Me.LblGoogleTotal.Size = New System.Drawing.Size(90, 13)
        Me.LblGoogleTotal.TabIndex = 11
        Me.LblGoogleTotal.Text = "Armazenamento"
        '
        'LblGoogleUsado
        '
        Me.LblGoogleUsado.AutoSize = True
        Me.LblGoogleUsado.BackColor = System.Drawing.Color.White
        Me.LblGoogleUsado.Location = New System.Drawing.Point(77, 72)
        Me.LblGoogleUsado.Name = "LblGoogleUsado"
        Me.LblGoogleUsado.Size = New System.Drawing.Size(125, 13)
        Me.LblGoogleUsado.TabIndex = 12
        Me.LblGoogleUsado.Text = "Armazenamento usado"
        '
        'LblGoogleLixeira
        '
        Me.LblGoogleLixeira.AutoSize = True
        Me.LblGoogleLixeira.BackColor = System.Drawing.Color.White
        Me.LblGoogleLixeira.Location = New System.Drawing.Point(77, 107)
        Me.LblGoogleLixeira.Name = "LblGoogleLixeira"
        Me.LblGoogleLixeira.Size = New System.Drawing.Size(39, 13)
        Me.LblGoogleLixeira.TabIndex = 13
        Me.LblGoogleLixeira.Text = "Lixeira"
        '
        'LblGoogleDisponivel
        '
        Me.LblGoogleDisponivel.AutoSize = True
        Me.LblGoogleDisponivel.BackColor = System.Drawing.Color.White
        Me.LblGoogleDisponivel.Location = New System.Drawing.Point(77, 90)
        Me.LblGoogleDisponivel.Name = "LblGoogleDisponivel"
        Me.LblGoogleDisponivel.Size = New System.Drawing.Size(61, 13)
        Me.LblGoogleDisponivel.TabIndex = 13
        Me.LblGoogleDisponivel.Text = "Disponível"
        '
        'BtnGoogleVerificar
        '
        Me.BtnGoogleVerificar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnGoogleVerificar.Location = New System.Drawing.Point(577, 14)
        Me.BtnGoogleVerificar.Name = "BtnGoogleVerificar"
        Me.BtnGoogleVerificar.Size = New System.Drawing.Size(95, 114)
        Me.BtnGoogleVerificar.TabIndex = 8
        Me.BtnGoogleVerificar.Tag = "10062"
        Me.BtnGoogleVerificar.Text = "Verificar"
        Me.BtnGoogleVerificar.UseVisualStyleBackColor = True
        '
        'Foto
        '
        Me.Foto.Location = New System.Drawing.Point(6, 14)
        Me.Foto.Name = "Foto"
        Me.Foto.Size = New System.Drawing.Size(62, 57)
        Me.Foto.TabIndex = 6
        Me.Foto.TabStop = False
        '
        'LblGoogleDisplayName
        '
        Me.LblGoogleDisplayName.AutoSize = True
        Me.LblGoogleDisplayName.BackColor = System.Drawing.Color.White
        Me.LblGoogleDisplayName.Location = New System.Drawing.Point(74, 18)
        Me.LblGoogleDisplayName.Name = "LblGoogleDisplayName"
        Me.LblGoogleDisplayName.Size = New System.Drawing.Size(73, 13)
        Me.LblGoogleDisplayName.TabIndex = 9
        Me.LblGoogleDisplayName.Text = "DisplayName"
        '
        'LblGoogleEmail
        '
        Me.LblGoogleEmail.AutoSize = True
        Me.LblGoogleEmail.BackColor = System.Drawing.Color.White
        Me.LblGoogleEmail.Location = New System.Drawing.Point(74, 35)
        Me.LblGoogleEmail.Name = "LblGoogleEmail"
        Me.LblGoogleEmail.Size = New System.Drawing.Size(38, 13)
        Me.LblGoogleEmail.TabIndex = 9
        Me.LblGoogleEmail.Text = "E-mail"
        '
        'BtnGoogleAtivar
        '
        Me.BtnGoogleAtivar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnGoogleAtivar.Location = New System.Drawing.Point(77, 185)
        Me.BtnGoogleAtivar.Name = "BtnGoogleAtivar"
        Me.BtnGoogleAtivar.Size = New System.Drawing.Size(678, 38)
        Me.BtnGoogleAtivar.TabIndex = 5
        Me.BtnGoogleAtivar.Tag = "10054"
        Me.BtnGoogleAtivar.Text = "Ativar"
        Me.BtnGoogleAtivar.UseVisualStyleBackColor = True
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.White
        Me.PictureBox8.Image = My.Resources.Resources.googledrive
        Me.PictureBox8.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 2
        Me.PictureBox8.TabStop = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.White
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(73, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(101, 21)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Google Drive"
        '
        'MTPMegaUpload
        '
        Me.MTPMegaUpload.Controls.Add(Me.Label8)
        Me.MTPMegaUpload.Controls.Add(Me.GroupBox2)
        Me.MTPMegaUpload.Controls.Add(Me.BtnSalvarMega)
        Me.MTPMegaUpload.Controls.Add(Me.TxtMegaRecoveryKey)
        Me.MTPMegaUpload.Controls.Add(Me.TxtCloudMegaUsuario)
        Me.MTPMegaUpload.Controls.Add(Me.Label6)
        Me.MTPMegaUpload.Controls.Add(Me.Label5)
        Me.MTPMegaUpload.Controls.Add(Me.PictureBox1)
        Me.MTPMegaUpload.Controls.Add(Me.Label3)
        Me.MTPMegaUpload.Controls.Add(Me.TxtCloudMegaSenha)
        Me.MTPMegaUpload.HorizontalScrollbarBarColor = True
        Me.MTPMegaUpload.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPMegaUpload.HorizontalScrollbarSize = 8
        Me.MTPMegaUpload.Location = New System.Drawing.Point(4, 29)
        Me.MTPMegaUpload.Name = "MTPMegaUpload"
        Me.MTPMegaUpload.Size = New System.Drawing.Size(758, 275)
        Me.MTPMegaUpload.Style = MetroFramework.MetroColorStyle.Red
        Me.MTPMegaUpload.TabIndex = 4
        Me.MTPMegaUpload.Tag = "megadrive"
        Me.MTPMegaUpload.Text = "Mega Upload"
        Me.MTPMegaUpload.VerticalScrollbarBarColor = True
        Me.MTPMegaUpload.VerticalScrollbarHighlightOnWheel = False
        Me.MTPMegaUpload.VerticalScrollbarSize = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(417, 113)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(39, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Tag = "10071"
        Me.Label8.Text = "Senha"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.BtnMegaInfo)
        Me.GroupBox2.Controls.Add(Me.LblTotalQuota)
        Me.GroupBox2.Controls.Add(Me.LblUsedQuota)
        Me.GroupBox2.Controls.Add(Me.LblAvailableQuota)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.GroupBox2.Location = New System.Drawing.Point(77, 31)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(678, 79)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Informação da Conta"
        '
        'BtnMegaInfo
        '
        Me.BtnMegaInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnMegaInfo.Location = New System.Drawing.Point(557, 14)
        Me.BtnMegaInfo.Name = "BtnMegaInfo"
        Me.BtnMegaInfo.Size = New System.Drawing.Size(112, 56)
        Me.BtnMegaInfo.TabIndex = 0
        Me.BtnMegaInfo.Tag = "10062"
        Me.BtnMegaInfo.Text = "Verificar"
        Me.BtnMegaInfo.UseVisualStyleBackColor = True
        '
        'LblTotalQuota
        '
        Me.LblTotalQuota.AutoSize = True
        Me.LblTotalQuota.BackColor = System.Drawing.Color.White
        Me.LblTotalQuota.Location = New System.Drawing.Point(6, 18)
        Me.LblTotalQuota.Name = "LblTotalQuota"
        Me.LblTotalQuota.Size = New System.Drawing.Size(90, 13)
        Me.LblTotalQuota.TabIndex = 9
        Me.LblTotalQuota.Text = "Armazenamento"
        '
        'LblUsedQuota
        '
        Me.LblUsedQuota.AutoSize = True
        Me.LblUsedQuota.BackColor = System.Drawing.Color.White
        Me.LblUsedQuota.Location = New System.Drawing.Point(6, 37)
        Me.LblUsedQuota.Name = "LblUsedQuota"
        Me.LblUsedQuota.Size = New System.Drawing.Size(125, 13)
        Me.LblUsedQuota.TabIndex = 10
        Me.LblUsedQuota.Text = "Armazenamento usado"
        '
        'LblAvailableQuota
        '
        Me.LblAvailableQuota.AutoSize = True
        Me.LblAvailableQuota.BackColor = System.Drawing.Color.White
        Me.LblAvailableQuota.Location = New System.Drawing.Point(6, 55)
        Me.LblAvailableQuota.Name = "LblAvailableQuota"
        Me.LblAvailableQuota.Size = New System.Drawing.Size(61, 13)
        Me.LblAvailableQuota.TabIndex = 10
        Me.LblAvailableQuota.Text = "Disponível"
        '
        'BtnSalvarMega
        '
        Me.BtnSalvarMega.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSalvarMega.Location = New System.Drawing.Point(77, 220)
        Me.BtnSalvarMega.Name = "BtnSalvarMega"
        Me.BtnSalvarMega.Size = New System.Drawing.Size(678, 39)
        Me.BtnSalvarMega.TabIndex = 3
        Me.BtnSalvarMega.Tag = "10063"
        Me.BtnSalvarMega.Text = "Salvar"
        Me.BtnSalvarMega.UseVisualStyleBackColor = True
        '
        'TxtMegaRecoveryKey
        '
        Me.TxtMegaRecoveryKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtMegaRecoveryKey.BackColor = System.Drawing.Color.White
        Me.TxtMegaRecoveryKey.Location = New System.Drawing.Point(77, 182)
        Me.TxtMegaRecoveryKey.Name = "TxtMegaRecoveryKey"
        Me.TxtMegaRecoveryKey.ReadOnly = True
        Me.TxtMegaRecoveryKey.Size = New System.Drawing.Size(678, 22)
        Me.TxtMegaRecoveryKey.TabIndex = 2
        '
        'TxtCloudMegaUsuario
        '
        Me.TxtCloudMegaUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtCloudMegaUsuario.Location = New System.Drawing.Point(77, 131)
        Me.TxtCloudMegaUsuario.Name = "TxtCloudMegaUsuario"
        Me.TxtCloudMegaUsuario.Size = New System.Drawing.Size(324, 22)
        Me.TxtCloudMegaUsuario.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(76, 166)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Tag = ""
        Me.Label6.Text = "RecoveryKey"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(76, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Tag = "10047"
        Me.Label5.Text = "Usuário"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = My.Resources.Resources.mega
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(73, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 21)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Mega Upload"
        '
        'TxtCloudMegaSenha
        '
        Me.TxtCloudMegaSenha.ExibirImagem = False
        Me.TxtCloudMegaSenha.ForeColor = System.Drawing.Color.Black
        Me.TxtCloudMegaSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtCloudMegaSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtCloudMegaSenha.Location = New System.Drawing.Point(421, 131)
        Me.TxtCloudMegaSenha.LostFocusColor = System.Drawing.Color.White
        Me.TxtCloudMegaSenha.Name = "TxtCloudMegaSenha"
        Me.TxtCloudMegaSenha.Size = New System.Drawing.Size(334, 22)
        Me.TxtCloudMegaSenha.TabIndex = 1
        Me.TxtCloudMegaSenha.Tag = ""
        Me.TxtCloudMegaSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtCloudMegaSenha.TextoVazioDescricao = ""
        Me.TxtCloudMegaSenha.UseSystemPasswordChar = True
        '
        'MTPAmazonDrive
        '
        Me.MTPAmazonDrive.Controls.Add(Me.BtnAtivarAmazon)
        Me.MTPAmazonDrive.Controls.Add(Me.PictureBox3)
        Me.MTPAmazonDrive.Controls.Add(Me.Label7)
        Me.MTPAmazonDrive.HorizontalScrollbarBarColor = True
        Me.MTPAmazonDrive.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPAmazonDrive.HorizontalScrollbarSize = 8
        Me.MTPAmazonDrive.Location = New System.Drawing.Point(4, 29)
        Me.MTPAmazonDrive.Name = "MTPAmazonDrive"
        Me.MTPAmazonDrive.Size = New System.Drawing.Size(758, 275)
        Me.MTPAmazonDrive.TabIndex = 0
        Me.MTPAmazonDrive.Tag = "amazondrive"
        Me.MTPAmazonDrive.Text = "Amazon"
        Me.MTPAmazonDrive.VerticalScrollbarBarColor = True
        Me.MTPAmazonDrive.VerticalScrollbarHighlightOnWheel = False
        Me.MTPAmazonDrive.VerticalScrollbarSize = 10
        '
        'BtnAtivarAmazon
        '
        Me.BtnAtivarAmazon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAtivarAmazon.Location = New System.Drawing.Point(321, 123)
        Me.BtnAtivarAmazon.Name = "BtnAtivarAmazon"
        Me.BtnAtivarAmazon.Size = New System.Drawing.Size(117, 38)
        Me.BtnAtivarAmazon.TabIndex = 4
        Me.BtnAtivarAmazon.Tag = "10054"
        Me.BtnAtivarAmazon.Text = "Ativar"
        Me.BtnAtivarAmazon.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.Image = My.Resources.Resources.amazon64x64
        Me.PictureBox3.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(73, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 21)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Amazon"
        '
        'MTPDropbox
        '
        Me.MTPDropbox.Controls.Add(Me.BtnAtivarDropbox)
        Me.MTPDropbox.Controls.Add(Me.PictureBox2)
        Me.MTPDropbox.Controls.Add(Me.Label11)
        Me.MTPDropbox.HorizontalScrollbarBarColor = True
        Me.MTPDropbox.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPDropbox.HorizontalScrollbarSize = 8
        Me.MTPDropbox.Location = New System.Drawing.Point(4, 29)
        Me.MTPDropbox.Name = "MTPDropbox"
        Me.MTPDropbox.Size = New System.Drawing.Size(758, 275)
        Me.MTPDropbox.TabIndex = 5
        Me.MTPDropbox.Tag = "dropbox"
        Me.MTPDropbox.Text = "Dropbox"
        Me.MTPDropbox.VerticalScrollbarBarColor = True
        Me.MTPDropbox.VerticalScrollbarHighlightOnWheel = False
        Me.MTPDropbox.VerticalScrollbarSize = 10
        '
        'BtnAtivarDropbox
        '
        Me.BtnAtivarDropbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAtivarDropbox.Location = New System.Drawing.Point(321, 123)
        Me.BtnAtivarDropbox.Name = "BtnAtivarDropbox"
        Me.BtnAtivarDropbox.Size = New System.Drawing.Size(117, 38)
        Me.BtnAtivarDropbox.TabIndex = 7
        Me.BtnAtivarDropbox.Tag = "10054"
        Me.BtnAtivarDropbox.Text = "Ativar"
        Me.BtnAtivarDropbox.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.Image = My.Resources.Resources.dropbox
        Me.PictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(73, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 21)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Dropbox"
        '
        'MTPOneDrive
        '
        Me.MTPOneDrive.Controls.Add(Me.BtnAtivarOnedrive)
        Me.MTPOneDrive.Controls.Add(Me.PictureBox9)
        Me.MTPOneDrive.Controls.Add(Me.Label17)
        Me.MTPOneDrive.HorizontalScrollbarBarColor = True
        Me.MTPOneDrive.HorizontalScrollbarHighlightOnWheel = False
        Me.MTPOneDrive.HorizontalScrollbarSize = 8
        Me.MTPOneDrive.Location = New System.Drawing.Point(4, 29)
        Me.MTPOneDrive.Name = "MTPOneDrive"
        Me.MTPOneDrive.Size = New System.Drawing.Size(758, 275)
        Me.MTPOneDrive.TabIndex = 3
        Me.MTPOneDrive.Tag = "onedrive"
        Me.MTPOneDrive.Text = "OneDrive"
        Me.MTPOneDrive.VerticalScrollbarBarColor = True
        Me.MTPOneDrive.VerticalScrollbarHighlightOnWheel = False
        Me.MTPOneDrive.VerticalScrollbarSize = 10
        '
        'BtnAtivarOnedrive
        '
        Me.BtnAtivarOnedrive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAtivarOnedrive.Location = New System.Drawing.Point(321, 123)
        Me.BtnAtivarOnedrive.Name = "BtnAtivarOnedrive"
        Me.BtnAtivarOnedrive.Size = New System.Drawing.Size(117, 38)
        Me.BtnAtivarOnedrive.TabIndex = 5
        Me.BtnAtivarOnedrive.Tag = "10054"
        Me.BtnAtivarOnedrive.Text = "Ativar"
        Me.BtnAtivarOnedrive.UseVisualStyleBackColor = True
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.White
        Me.PictureBox9.Image = My.Resources.Resources.onedrive
        Me.PictureBox9.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox9.TabIndex = 2
        Me.PictureBox9.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.White
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(73, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 21)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "One Drive"
        '
        'LblTituloNuvem
        '
        Me.LblTituloNuvem.AutoSize = True
        Me.LblTituloNuvem.Location = New System.Drawing.Point(223, 20)
        Me.LblTituloNuvem.Name = "LblTituloNuvem"
        Me.LblTituloNuvem.Size = New System.Drawing.Size(72, 13)
        Me.LblTituloNuvem.TabIndex = 5
        Me.LblTituloNuvem.Text = "amazondrive"
        '
        'TabPageUsuario
        '
        Me.TabPageUsuario.BackColor = System.Drawing.Color.White
        Me.TabPageUsuario.Controls.Add(Me.chkEntrarLogin)
        Me.TabPageUsuario.Controls.Add(Me.btnBloquear)
        Me.TabPageUsuario.Controls.Add(Me.btnExcluir)
        Me.TabPageUsuario.Controls.Add(Me.btnAlterar)
        Me.TabPageUsuario.Controls.Add(Me.btnNovo)
        Me.TabPageUsuario.Controls.Add(Me.ListView1)
        Me.TabPageUsuario.Controls.Add(Me.Label2)
        Me.TabPageUsuario.HorizontalScrollbarBarColor = True
        Me.TabPageUsuario.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageUsuario.HorizontalScrollbarSize = 8
        Me.TabPageUsuario.Location = New System.Drawing.Point(4, 41)
        Me.TabPageUsuario.Name = "TabPageUsuario"
        Me.TabPageUsuario.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageUsuario.Size = New System.Drawing.Size(769, 336)
        Me.TabPageUsuario.TabIndex = 4
        Me.TabPageUsuario.Tag = "10038"
        Me.TabPageUsuario.Text = "Usuário"
        Me.TabPageUsuario.VerticalScrollbarBarColor = True
        Me.TabPageUsuario.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageUsuario.VerticalScrollbarSize = 10
        '
        'chkEntrarLogin
        '
        Me.chkEntrarLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkEntrarLogin.Location = New System.Drawing.Point(16, 41)
        Me.chkEntrarLogin.Name = "chkEntrarLogin"
        Me.chkEntrarLogin.Size = New System.Drawing.Size(299, 19)
        Me.chkEntrarLogin.TabIndex = 0
        Me.chkEntrarLogin.Tag = "10051"
        Me.chkEntrarLogin.Text = "Utilizar senha para entrar?"
        Me.chkEntrarLogin.UseVisualStyleBackColor = True
        '
        'btnBloquear
        '
        Me.btnBloquear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBloquear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBloquear.Location = New System.Drawing.Point(340, 72)
        Me.btnBloquear.Name = "btnBloquear"
        Me.btnBloquear.Size = New System.Drawing.Size(104, 25)
        Me.btnBloquear.TabIndex = 4
        Me.btnBloquear.Tag = "10042"
        Me.btnBloquear.Text = "Bloquear"
        Me.btnBloquear.UseVisualStyleBackColor = True
        '
        'btnExcluir
        '
        Me.btnExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcluir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExcluir.Location = New System.Drawing.Point(232, 72)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.Size = New System.Drawing.Size(104, 25)
        Me.btnExcluir.TabIndex = 3
        Me.btnExcluir.Tag = "10041"
        Me.btnExcluir.Text = "Excluir"
        Me.btnExcluir.UseVisualStyleBackColor = True
        '
        'btnAlterar
        '
        Me.btnAlterar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAlterar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAlterar.Location = New System.Drawing.Point(124, 72)
        Me.btnAlterar.Name = "btnAlterar"
        Me.btnAlterar.Size = New System.Drawing.Size(104, 25)
        Me.btnAlterar.TabIndex = 2
        Me.btnAlterar.Tag = "10049"
        Me.btnAlterar.Text = "Alterar"
        Me.btnAlterar.UseVisualStyleBackColor = True
        '
        'btnNovo
        '
        Me.btnNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNovo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNovo.Location = New System.Drawing.Point(16, 72)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.Size = New System.Drawing.Size(104, 25)
        Me.btnNovo.TabIndex = 1
        Me.btnNovo.Tag = "10040"
        Me.btnNovo.Text = "Novo"
        Me.btnNovo.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.Nome, Me.Email, Me.Usuario, Me.Bloqueado})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(17, 103)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(746, 203)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Tag = "10044"
        Me.ID.Text = "ID"
        '
        'Nome
        '
        Me.Nome.Tag = "10045"
        Me.Nome.Text = "Nome"
        Me.Nome.Width = 120
        '
        'Email
        '
        Me.Email.Tag = "10046"
        Me.Email.Text = "E-mail"
        Me.Email.Width = 120
        '
        'Usuario
        '
        Me.Usuario.Tag = "10047"
        Me.Usuario.Text = "Usuario"
        Me.Usuario.Width = 100
        '
        'Bloqueado
        '
        Me.Bloqueado.Tag = "10048"
        Me.Bloqueado.Text = "Bloqueado?"
        Me.Bloqueado.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 16.0!)
        Me.Label2.Location = New System.Drawing.Point(12, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(337, 30)
        Me.Label2.TabIndex = 21
        Me.Label2.Tag = "10039"
        Me.Label2.Text = "Usuário para acesso ao programa"
        '
        'TabPageBackup
        '
        Me.TabPageBackup.BackColor = System.Drawing.Color.White
        Me.TabPageBackup.Controls.Add(Me.Panel4)
        Me.TabPageBackup.Controls.Add(Me.gbArquivosTransferidos)
        Me.TabPageBackup.Controls.Add(Me.chkCopiaOnline)
        Me.TabPageBackup.Controls.Add(Me.lblCopia)
        Me.TabPageBackup.Controls.Add(Me.btnProcurarCopia)
        Me.TabPageBackup.Controls.Add(Me.txtDestinoCopia)
        Me.TabPageBackup.Controls.Add(Me.btnCopiaSeguranca)
        Me.TabPageBackup.Controls.Add(Me.lblInformePasta1)
        Me.TabPageBackup.HorizontalScrollbarBarColor = True
        Me.TabPageBackup.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageBackup.HorizontalScrollbarSize = 8
        Me.TabPageBackup.Location = New System.Drawing.Point(4, 41)
        Me.TabPageBackup.Name = "TabPageBackup"
        Me.TabPageBackup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBackup.Size = New System.Drawing.Size(769, 336)
        Me.TabPageBackup.TabIndex = 1
        Me.TabPageBackup.Tag = "10003"
        Me.TabPageBackup.Text = "Cópia de Segurança"
        Me.TabPageBackup.VerticalScrollbarBarColor = True
        Me.TabPageBackup.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageBackup.VerticalScrollbarSize = 10
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.btnProcurarExportar)
        Me.Panel4.Controls.Add(Me.txtDestinoExportar)
        Me.Panel4.Controls.Add(Me.lblInformePasta)
        Me.Panel4.Controls.Add(Me.btnExportarDados)
        Me.Panel4.Controls.Add(Me.lblExportarDados)
        Me.Panel4.Location = New System.Drawing.Point(6, 234)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(756, 93)
        Me.Panel4.TabIndex = 4
        '
        'btnProcurarExportar
        '
        Me.btnProcurarExportar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcurarExportar.BackColor = System.Drawing.Color.White
        Me.btnProcurarExportar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProcurarExportar.Image = My.Resources.Resources.procurar16x16
        Me.btnProcurarExportar.Location = New System.Drawing.Point(735, 40)
        Me.btnProcurarExportar.Name = "btnProcurarExportar"
        Me.btnProcurarExportar.Size = New System.Drawing.Size(16, 16)
        Me.btnProcurarExportar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnProcurarExportar.TabIndex = 25
        Me.btnProcurarExportar.TabStop = False
        Me.MyToolTip.SetToolTip(Me.btnProcurarExportar, "Procurar")
        '
        'txtDestinoExportar
        '
        Me.txtDestinoExportar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestinoExportar.BackColor = System.Drawing.Color.White
        Me.txtDestinoExportar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDestinoExportar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.txtDestinoExportar, "Para exportar os seus dispositivos em um arquivo texto, é necessário informar ond" & _
        "e ele será gravado")
        Me.txtDestinoExportar.Location = New System.Drawing.Point(3, 39)
        Me.txtDestinoExportar.Name = "txtDestinoExportar"
        Me.txtDestinoExportar.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.txtDestinoExportar, True)
        Me.txtDestinoExportar.Size = New System.Drawing.Size(750, 20)
        Me.txtDestinoExportar.TabIndex = 0
        '
        'lblInformePasta
        '
        Me.lblInformePasta.AutoSize = True
        Me.lblInformePasta.Location = New System.Drawing.Point(-1, 24)
        Me.lblInformePasta.Name = "lblInformePasta"
        Me.lblInformePasta.Size = New System.Drawing.Size(148, 13)
        Me.lblInformePasta.TabIndex = 23
        Me.lblInformePasta.Tag = "10023"
        Me.lblInformePasta.Text = "Informe a pasta de destino:"
        '
        'btnExportarDados
        '
        Me.btnExportarDados.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExportarDados.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportarDados.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnExportarDados.Location = New System.Drawing.Point(675, 64)
        Me.btnExportarDados.Name = "btnExportarDados"
        Me.btnExportarDados.Size = New System.Drawing.Size(78, 25)
        Me.btnExportarDados.TabIndex = 5
        Me.btnExportarDados.Tag = "10024"
        Me.btnExportarDados.Text = "Exportar"
        Me.btnExportarDados.UseVisualStyleBackColor = True
        '
        'lblExportarDados
        '
        Me.lblExportarDados.AutoSize = True
        Me.lblExportarDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportarDados.Location = New System.Drawing.Point(-3, 3)
        Me.lblExportarDados.Name = "lblExportarDados"
        Me.lblExportarDados.Size = New System.Drawing.Size(120, 20)
        Me.lblExportarDados.TabIndex = 22
        Me.lblExportarDados.Tag = "10022"
        Me.lblExportarDados.Text = "Exportar Dados"
        '
        'gbArquivosTransferidos
        '
        Me.gbArquivosTransferidos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbArquivosTransferidos.Controls.Add(Me.WebBrowser)
        Me.gbArquivosTransferidos.Controls.Add(Me.Panel3)
        Me.gbArquivosTransferidos.Location = New System.Drawing.Point(6, 105)
        Me.gbArquivosTransferidos.Name = "gbArquivosTransferidos"
        Me.gbArquivosTransferidos.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.gbArquivosTransferidos.Size = New System.Drawing.Size(757, 125)
        Me.gbArquivosTransferidos.TabIndex = 3
        Me.gbArquivosTransferidos.TabStop = False
        Me.gbArquivosTransferidos.Tag = "10019"
        Me.gbArquivosTransferidos.Text = "Backup Online"
        Me.gbArquivosTransferidos.Visible = False
        '
        'WebBrowser
        '
        Me.WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser.Location = New System.Drawing.Point(3, 32)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.Size = New System.Drawing.Size(751, 90)
        Me.WebBrowser.TabIndex = 19
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblCopiaAcao)
        Me.Panel3.Controls.Add(Me.lblCopiaArquivo)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 15)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(751, 17)
        Me.Panel3.TabIndex = 20
        '
        'lblCopiaAcao
        '
        Me.lblCopiaAcao.AutoSize = True
        Me.lblCopiaAcao.Location = New System.Drawing.Point(303, 1)
        Me.lblCopiaAcao.Name = "lblCopiaAcao"
        Me.lblCopiaAcao.Size = New System.Drawing.Size(32, 13)
        Me.lblCopiaAcao.TabIndex = 0
        Me.lblCopiaAcao.Tag = "10021"
        Me.lblCopiaAcao.Text = "Ação"
        '
        'lblCopiaArquivo
        '
        Me.lblCopiaArquivo.AutoSize = True
        Me.lblCopiaArquivo.Location = New System.Drawing.Point(6, 1)
        Me.lblCopiaArquivo.Name = "lblCopiaArquivo"
        Me.lblCopiaArquivo.Size = New System.Drawing.Size(47, 13)
        Me.lblCopiaArquivo.TabIndex = 0
        Me.lblCopiaArquivo.Tag = "10020"
        Me.lblCopiaArquivo.Text = "Arquivo"
        '
        'chkCopiaOnline
        '
        Me.chkCopiaOnline.AutoSize = True
        Me.chkCopiaOnline.Location = New System.Drawing.Point(6, 79)
        Me.chkCopiaOnline.Name = "chkCopiaOnline"
        Me.chkCopiaOnline.Size = New System.Drawing.Size(145, 17)
        Me.chkCopiaOnline.TabIndex = 1
        Me.chkCopiaOnline.Tag = "10017"
        Me.chkCopiaOnline.Text = "Fazer uma cópia online"
        Me.chkCopiaOnline.UseVisualStyleBackColor = True
        '
        'lblCopia
        '
        Me.lblCopia.AutoSize = True
        Me.lblCopia.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopia.Location = New System.Drawing.Point(12, 5)
        Me.lblCopia.Name = "lblCopia"
        Me.lblCopia.Size = New System.Drawing.Size(207, 30)
        Me.lblCopia.TabIndex = 24
        Me.lblCopia.Tag = "10015"
        Me.lblCopia.Text = "Cópia de Segurança"
        '
        'btnProcurarCopia
        '
        Me.btnProcurarCopia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcurarCopia.BackColor = System.Drawing.Color.White
        Me.btnProcurarCopia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProcurarCopia.Image = My.Resources.Resources.procurar16x16
        Me.btnProcurarCopia.Location = New System.Drawing.Point(744, 57)
        Me.btnProcurarCopia.Name = "btnProcurarCopia"
        Me.btnProcurarCopia.Size = New System.Drawing.Size(16, 16)
        Me.btnProcurarCopia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnProcurarCopia.TabIndex = 23
        Me.btnProcurarCopia.TabStop = False
        '
        'txtDestinoCopia
        '
        Me.txtDestinoCopia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestinoCopia.BackColor = System.Drawing.Color.White
        Me.txtDestinoCopia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDestinoCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDestinoCopia.Location = New System.Drawing.Point(6, 55)
        Me.txtDestinoCopia.Name = "txtDestinoCopia"
        Me.txtDestinoCopia.ReadOnly = True
        Me.txtDestinoCopia.Size = New System.Drawing.Size(757, 20)
        Me.txtDestinoCopia.TabIndex = 0
        '
        'btnCopiaSeguranca
        '
        Me.btnCopiaSeguranca.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopiaSeguranca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopiaSeguranca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCopiaSeguranca.Location = New System.Drawing.Point(685, 79)
        Me.btnCopiaSeguranca.Name = "btnCopiaSeguranca"
        Me.btnCopiaSeguranca.Size = New System.Drawing.Size(78, 25)
        Me.btnCopiaSeguranca.TabIndex = 2
        Me.btnCopiaSeguranca.Tag = "10018"
        Me.btnCopiaSeguranca.Text = "Copiar"
        Me.btnCopiaSeguranca.UseVisualStyleBackColor = True
        '
        'lblInformePasta1
        '
        Me.lblInformePasta1.AutoSize = True
        Me.lblInformePasta1.Location = New System.Drawing.Point(6, 40)
        Me.lblInformePasta1.Name = "lblInformePasta1"
        Me.lblInformePasta1.Size = New System.Drawing.Size(148, 13)
        Me.lblInformePasta1.TabIndex = 21
        Me.lblInformePasta1.Tag = "10016"
        Me.lblInformePasta1.Text = "Informe a pasta de destino:"
        '
        'TabPageRede
        '
        Me.TabPageRede.BackColor = System.Drawing.Color.White
        Me.TabPageRede.Controls.Add(Me.btnLimpar)
        Me.TabPageRede.Controls.Add(Me.btnArquivoBanco)
        Me.TabPageRede.Controls.Add(Me.txtBancoDados)
        Me.TabPageRede.Controls.Add(Me.Label1)
        Me.TabPageRede.Controls.Add(Me.rtbSobreTelnet)
        Me.TabPageRede.Controls.Add(Me.btnProcurarTelnet)
        Me.TabPageRede.Controls.Add(Me.txtTelnet)
        Me.TabPageRede.Controls.Add(Me.lblInformeTelnet)
        Me.TabPageRede.Controls.Add(Me.lblTelnet)
        Me.TabPageRede.Controls.Add(Me.chkOnline)
        Me.TabPageRede.Controls.Add(Me.lblRede)
        Me.TabPageRede.HorizontalScrollbarBarColor = True
        Me.TabPageRede.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageRede.HorizontalScrollbarSize = 8
        Me.TabPageRede.Location = New System.Drawing.Point(4, 41)
        Me.TabPageRede.Name = "TabPageRede"
        Me.TabPageRede.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRede.Size = New System.Drawing.Size(769, 336)
        Me.TabPageRede.TabIndex = 2
        Me.TabPageRede.Tag = "10004"
        Me.TabPageRede.Text = "Rede"
        Me.TabPageRede.VerticalScrollbarBarColor = True
        Me.TabPageRede.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageRede.VerticalScrollbarSize = 10
        '
        'btnLimpar
        '
        Me.btnLimpar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLimpar.BackColor = System.Drawing.Color.White
        Me.btnLimpar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLimpar.Image = My.Resources.Resources.clear24x24
        Me.btnLimpar.Location = New System.Drawing.Point(725, 100)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.Size = New System.Drawing.Size(16, 16)
        Me.btnLimpar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnLimpar.TabIndex = 33
        Me.btnLimpar.TabStop = False
        '
        'btnArquivoBanco
        '
        Me.btnArquivoBanco.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnArquivoBanco.BackColor = System.Drawing.Color.White
        Me.btnArquivoBanco.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnArquivoBanco.Image = My.Resources.Resources.procurar16x16
        Me.btnArquivoBanco.Location = New System.Drawing.Point(745, 100)
        Me.btnArquivoBanco.Name = "btnArquivoBanco"
        Me.btnArquivoBanco.Size = New System.Drawing.Size(16, 16)
        Me.btnArquivoBanco.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnArquivoBanco.TabIndex = 32
        Me.btnArquivoBanco.TabStop = False
        '
        'txtBancoDados
        '
        Me.txtBancoDados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBancoDados.BackColor = System.Drawing.Color.White
        Me.txtBancoDados.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBancoDados.Location = New System.Drawing.Point(16, 98)
        Me.txtBancoDados.Name = "txtBancoDados"
        Me.txtBancoDados.ReadOnly = True
        Me.txtBancoDados.Size = New System.Drawing.Size(747, 20)
        Me.txtBancoDados.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(16, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Tag = "10037"
        Me.Label1.Text = "Banco dados remoto"
        '
        'rtbSobreTelnet
        '
        Me.rtbSobreTelnet.AcceptsTab = True
        Me.rtbSobreTelnet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbSobreTelnet.AutoWordSelection = True
        Me.rtbSobreTelnet.BackColor = System.Drawing.Color.White
        Me.rtbSobreTelnet.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbSobreTelnet.BulletIndent = 1
        Me.rtbSobreTelnet.Location = New System.Drawing.Point(16, 185)
        Me.rtbSobreTelnet.Name = "rtbSobreTelnet"
        Me.rtbSobreTelnet.ReadOnly = True
        Me.rtbSobreTelnet.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.rtbSobreTelnet.ShowSelectionMargin = True
        Me.rtbSobreTelnet.Size = New System.Drawing.Size(745, 138)
        Me.rtbSobreTelnet.TabIndex = 29
        Me.rtbSobreTelnet.Text = ""
        Me.rtbSobreTelnet.Visible = False
        '
        'btnProcurarTelnet
        '
        Me.btnProcurarTelnet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcurarTelnet.BackColor = System.Drawing.Color.White
        Me.btnProcurarTelnet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProcurarTelnet.Image = My.Resources.Resources.procurar16x16
        Me.btnProcurarTelnet.Location = New System.Drawing.Point(745, 151)
        Me.btnProcurarTelnet.Name = "btnProcurarTelnet"
        Me.btnProcurarTelnet.Size = New System.Drawing.Size(16, 16)
        Me.btnProcurarTelnet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnProcurarTelnet.TabIndex = 28
        Me.btnProcurarTelnet.TabStop = False
        Me.MyToolTip.SetToolTip(Me.btnProcurarTelnet, "Procurar")
        '
        'txtTelnet
        '
        Me.txtTelnet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTelnet.BackColor = System.Drawing.Color.White
        Me.txtTelnet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTelnet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpString(Me.txtTelnet, "Para exportar os seus dispositivos em um arquivo texto, é necessário informar ond" & _
        "e ele será gravado")
        Me.txtTelnet.Location = New System.Drawing.Point(16, 149)
        Me.txtTelnet.Name = "txtTelnet"
        Me.txtTelnet.ReadOnly = True
        Me.HelpProvider1.SetShowHelp(Me.txtTelnet, True)
        Me.txtTelnet.Size = New System.Drawing.Size(747, 20)
        Me.txtTelnet.TabIndex = 2
        '
        'lblInformeTelnet
        '
        Me.lblInformeTelnet.AutoSize = True
        Me.lblInformeTelnet.Location = New System.Drawing.Point(66, 134)
        Me.lblInformeTelnet.Name = "lblInformeTelnet"
        Me.lblInformeTelnet.Size = New System.Drawing.Size(149, 13)
        Me.lblInformeTelnet.TabIndex = 26
        Me.lblInformeTelnet.Tag = "10028"
        Me.lblInformeTelnet.Text = "Informe o arquivo de Telnet"
        '
        'lblTelnet
        '
        Me.lblTelnet.AutoSize = True
        Me.lblTelnet.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblTelnet.Location = New System.Drawing.Point(16, 134)
        Me.lblTelnet.Name = "lblTelnet"
        Me.lblTelnet.Size = New System.Drawing.Size(38, 13)
        Me.lblTelnet.TabIndex = 25
        Me.lblTelnet.Tag = "10027"
        Me.lblTelnet.Text = "Telnet"
        '
        'chkOnline
        '
        Me.chkOnline.AutoSize = True
        Me.chkOnline.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Navy
        Me.chkOnline.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Blue
        Me.chkOnline.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpProvider1.SetHelpString(Me.chkOnline, "Se estiver habilitado, irá verificar o dispositivo na rede se está online")
        Me.chkOnline.Location = New System.Drawing.Point(16, 45)
        Me.chkOnline.Name = "chkOnline"
        Me.HelpProvider1.SetShowHelp(Me.chkOnline, True)
        Me.chkOnline.Size = New System.Drawing.Size(224, 17)
        Me.chkOnline.TabIndex = 0
        Me.chkOnline.Tag = "10026"
        Me.chkOnline.Text = "Verificar se os dispositivos estão online"
        Me.chkOnline.UseVisualStyleBackColor = True
        '
        'lblRede
        '
        Me.lblRede.AutoSize = True
        Me.lblRede.Font = New System.Drawing.Font("Segoe UI", 16.0!)
        Me.lblRede.Location = New System.Drawing.Point(12, 5)
        Me.lblRede.Name = "lblRede"
        Me.lblRede.Size = New System.Drawing.Size(62, 30)
        Me.lblRede.TabIndex = 19
        Me.lblRede.Tag = "10025"
        Me.lblRede.Text = "Rede"
        '
        'TabPageIdiomas
        '
        Me.TabPageIdiomas.BackColor = System.Drawing.Color.White
        Me.TabPageIdiomas.Controls.Add(Me.ChkMostrarIdioma)
        Me.TabPageIdiomas.Controls.Add(Me.lblEditor)
        Me.TabPageIdiomas.Controls.Add(Me.lblSigla)
        Me.TabPageIdiomas.Controls.Add(Me.lblArquivoIdioma)
        Me.TabPageIdiomas.Controls.Add(Me.txtData)
        Me.TabPageIdiomas.Controls.Add(Me.txtVersao)
        Me.TabPageIdiomas.Controls.Add(Me.txtAutor)
        Me.TabPageIdiomas.Controls.Add(Me.lblData)
        Me.TabPageIdiomas.Controls.Add(Me.txtIdioma)
        Me.TabPageIdiomas.Controls.Add(Me.lblVersao)
        Me.TabPageIdiomas.Controls.Add(Me.lblAutor)
        Me.TabPageIdiomas.Controls.Add(Me.lblIdioma)
        Me.TabPageIdiomas.Controls.Add(Me.PainelComboConexao)
        Me.TabPageIdiomas.Controls.Add(Me.lblIdiomaAviso)
        Me.TabPageIdiomas.Controls.Add(Me.lblIdiomas)
        Me.TabPageIdiomas.HorizontalScrollbarBarColor = True
        Me.TabPageIdiomas.HorizontalScrollbarHighlightOnWheel = False
        Me.TabPageIdiomas.HorizontalScrollbarSize = 8
        Me.TabPageIdiomas.Location = New System.Drawing.Point(4, 41)
        Me.TabPageIdiomas.Name = "TabPageIdiomas"
        Me.TabPageIdiomas.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageIdiomas.Size = New System.Drawing.Size(769, 336)
        Me.TabPageIdiomas.TabIndex = 3
        Me.TabPageIdiomas.Tag = "10005"
        Me.TabPageIdiomas.Text = "Idiomas"
        Me.TabPageIdiomas.VerticalScrollbarBarColor = True
        Me.TabPageIdiomas.VerticalScrollbarHighlightOnWheel = False
        Me.TabPageIdiomas.VerticalScrollbarSize = 10
        '
        'ChkMostrarIdioma
        '
        Me.ChkMostrarIdioma.AutoSize = True
        Me.ChkMostrarIdioma.Location = New System.Drawing.Point(16, 282)
        Me.ChkMostrarIdioma.Name = "ChkMostrarIdioma"
        Me.ChkMostrarIdioma.Size = New System.Drawing.Size(175, 17)
        Me.ChkMostrarIdioma.TabIndex = 33
        Me.ChkMostrarIdioma.Tag = "10070"
        Me.ChkMostrarIdioma.Text = "Mostrar idioma na tela inicial"
        Me.ChkMostrarIdioma.UseVisualStyleBackColor = True
        '
        'lblEditor
        '
        Me.lblEditor.AutoSize = True
        Me.lblEditor.Location = New System.Drawing.Point(16, 74)
        Me.lblEditor.Name = "lblEditor"
        Me.lblEditor.Size = New System.Drawing.Size(38, 13)
        Me.lblEditor.TabIndex = 32
        Me.lblEditor.TabStop = True
        Me.lblEditor.Text = "Editor"
        '
        'lblSigla
        '
        Me.lblSigla.AutoSize = True
        Me.lblSigla.Location = New System.Drawing.Point(161, 600)
        Me.lblSigla.Name = "lblSigla"
        Me.lblSigla.Size = New System.Drawing.Size(36, 13)
        Me.lblSigla.TabIndex = 31
        Me.lblSigla.Text = "PT-BR"
        Me.lblSigla.Visible = False
        '
        'lblArquivoIdioma
        '
        Me.lblArquivoIdioma.AutoSize = True
        Me.lblArquivoIdioma.Location = New System.Drawing.Point(40, 600)
        Me.lblArquivoIdioma.Name = "lblArquivoIdioma"
        Me.lblArquivoIdioma.Size = New System.Drawing.Size(113, 13)
        Me.lblArquivoIdioma.TabIndex = 30
        Me.lblArquivoIdioma.Text = "portugues-brasil.xml"
        Me.lblArquivoIdioma.Visible = False
        '
        'txtData
        '
        Me.txtData.AutoSize = True
        Me.txtData.Location = New System.Drawing.Point(125, 215)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(40, 13)
        Me.txtData.TabIndex = 29
        Me.txtData.Text = "Label3"
        '
        'txtVersao
        '
        Me.txtVersao.AutoSize = True
        Me.txtVersao.Location = New System.Drawing.Point(125, 191)
        Me.txtVersao.Name = "txtVersao"
        Me.txtVersao.Size = New System.Drawing.Size(40, 13)
        Me.txtVersao.TabIndex = 29
        Me.txtVersao.Text = "Label3"
        '
        'txtAutor
        '
        Me.txtAutor.AutoSize = True
        Me.txtAutor.Location = New System.Drawing.Point(125, 165)
        Me.txtAutor.Name = "txtAutor"
        Me.txtAutor.Size = New System.Drawing.Size(40, 13)
        Me.txtAutor.TabIndex = 28
        Me.txtAutor.Text = "Label2"
        '
        'lblData
        '
        Me.lblData.Location = New System.Drawing.Point(16, 215)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(106, 15)
        Me.lblData.TabIndex = 26
        Me.lblData.Tag = "10034"
        Me.lblData.Text = "Data"
        Me.lblData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIdioma
        '
        Me.txtIdioma.AutoSize = True
        Me.txtIdioma.Location = New System.Drawing.Point(125, 142)
        Me.txtIdioma.Name = "txtIdioma"
        Me.txtIdioma.Size = New System.Drawing.Size(40, 13)
        Me.txtIdioma.TabIndex = 27
        Me.txtIdioma.Text = "Label1"
        '
        'lblVersao
        '
        Me.lblVersao.Location = New System.Drawing.Point(16, 190)
        Me.lblVersao.Name = "lblVersao"
        Me.lblVersao.Size = New System.Drawing.Size(106, 15)
        Me.lblVersao.TabIndex = 26
        Me.lblVersao.Tag = "10033"
        Me.lblVersao.Text = "Versão"
        Me.lblVersao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAutor
        '
        Me.lblAutor.Location = New System.Drawing.Point(16, 165)
        Me.lblAutor.Name = "lblAutor"
        Me.lblAutor.Size = New System.Drawing.Size(106, 15)
        Me.lblAutor.TabIndex = 25
        Me.lblAutor.Tag = "10032"
        Me.lblAutor.Text = "Autor"
        Me.lblAutor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIdioma
        '
        Me.lblIdioma.Location = New System.Drawing.Point(16, 142)
        Me.lblIdioma.Name = "lblIdioma"
        Me.lblIdioma.Size = New System.Drawing.Size(106, 15)
        Me.lblIdioma.TabIndex = 24
        Me.lblIdioma.Tag = "10031"
        Me.lblIdioma.Text = "Idioma"
        Me.lblIdioma.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PainelComboConexao
        '
        Me.PainelComboConexao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PainelComboConexao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PainelComboConexao.Controls.Add(Me.picImagem)
        Me.PainelComboConexao.Controls.Add(Me.cbmIdioma)
        Me.PainelComboConexao.Location = New System.Drawing.Point(16, 42)
        Me.PainelComboConexao.Name = "PainelComboConexao"
        Me.PainelComboConexao.Size = New System.Drawing.Size(747, 23)
        Me.PainelComboConexao.TabIndex = 23
        '
        'picImagem
        '
        Me.picImagem.Image = My.Resources.Resources.language
        Me.picImagem.Location = New System.Drawing.Point(1, 2)
        Me.picImagem.Name = "picImagem"
        Me.picImagem.Size = New System.Drawing.Size(16, 16)
        Me.picImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picImagem.TabIndex = 3
        Me.picImagem.TabStop = False
        '
        'cbmIdioma
        '
        Me.cbmIdioma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbmIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbmIdioma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbmIdioma.FormattingEnabled = True
        Me.cbmIdioma.Location = New System.Drawing.Point(26, 0)
        Me.cbmIdioma.Name = "cbmIdioma"
        Me.cbmIdioma.Size = New System.Drawing.Size(719, 21)
        Me.cbmIdioma.TabIndex = 2
        '
        'lblIdiomaAviso
        '
        Me.lblIdiomaAviso.AutoSize = True
        Me.lblIdiomaAviso.Location = New System.Drawing.Point(16, 107)
        Me.lblIdiomaAviso.Name = "lblIdiomaAviso"
        Me.lblIdiomaAviso.Size = New System.Drawing.Size(280, 13)
        Me.lblIdiomaAviso.TabIndex = 22
        Me.lblIdiomaAviso.Tag = "10030"
        Me.lblIdiomaAviso.Text = "O novo idioma será exibido após reiniciar a aplicação"
        '
        'lblIdiomas
        '
        Me.lblIdiomas.AutoSize = True
        Me.lblIdiomas.Font = New System.Drawing.Font("Segoe UI", 16.0!)
        Me.lblIdiomas.Location = New System.Drawing.Point(16, 5)
        Me.lblIdiomas.Name = "lblIdiomas"
        Me.lblIdiomas.Size = New System.Drawing.Size(89, 30)
        Me.lblIdiomas.TabIndex = 20
        Me.lblIdiomas.Tag = "10029"
        Me.lblIdiomas.Text = "Idiomas"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LabelLinkRegistro)
        Me.Panel6.Controls.Add(Me.lblSalvando)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(5, 386)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(777, 27)
        Me.Panel6.TabIndex = 9
        '
        'LabelLinkRegistro
        '
        Me.LabelLinkRegistro.AutoSize = True
        Me.LabelLinkRegistro.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LabelLinkRegistro.LinkColor = System.Drawing.Color.RoyalBlue
        Me.LabelLinkRegistro.Location = New System.Drawing.Point(149, 7)
        Me.LabelLinkRegistro.Name = "LabelLinkRegistro"
        Me.LabelLinkRegistro.Size = New System.Drawing.Size(383, 13)
        Me.LabelLinkRegistro.TabIndex = 18
        Me.LabelLinkRegistro.TabStop = True
        Me.LabelLinkRegistro.Tag = "10050"
        Me.LabelLinkRegistro.Text = "Registre-se para a versão PRO e tenha acesso a todas as funcionalidades."
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(3, 3)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10053"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BtnSalvar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(787, 34)
        Me.Panel2.TabIndex = 2
        '
        'BtnSalvar
        '
        Me.BtnSalvar.BackColor = System.Drawing.Color.Transparent
        Me.BtnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnSalvar.FlatAppearance.BorderSize = 0
        Me.BtnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSalvar.Image = My.Resources.Resources.salvar24x24
        Me.BtnSalvar.Location = New System.Drawing.Point(1, 0)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.BtnSalvar.TabIndex = 9
        Me.BtnSalvar.TabStop = False
        Me.BtnSalvar.Tag = "T1001"
        Me.BtnSalvar.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(786, 1)
        Me.Panel7.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "drive-upload.png")
        Me.ImageList1.Images.SetKeyName(1, "dropbox.png")
        Me.ImageList1.Images.SetKeyName(2, "googledrive.png")
        Me.ImageList1.Images.SetKeyName(3, "onedrive.png")
        Me.ImageList1.Images.SetKeyName(4, "idiomas64x64.png")
        Me.ImageList1.Images.SetKeyName(5, "pessoas64x64.png")
        Me.ImageList1.Images.SetKeyName(6, "servidores64x64.png")
        Me.ImageList1.Images.SetKeyName(7, "amazon64x64.png")
        '
        'ListaImagemFlags
        '
        Me.ListaImagemFlags.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListaImagemFlags.ImageSize = New System.Drawing.Size(16, 16)
        Me.ListaImagemFlags.TransparentColor = System.Drawing.Color.Transparent
        '
        'FDB
        '
        Me.FDB.Description = "Selecione a pasta de destino"
        Me.FDB.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'OFD
        '
        Me.OFD.DefaultExt = "*.exe"
        Me.OFD.Filter = "Executável (*.exe)|*.exe"
        Me.OFD.RestoreDirectory = True
        Me.OFD.SupportMultiDottedExtensions = True
        '
        'OFDBanco
        '
        Me.OFDBanco.DefaultExt = "banco.sybevan"
        Me.OFDBanco.Filter = "Banco (banco.sybevan)|banco.sybevan"
        Me.OFDBanco.RestoreDirectory = True
        Me.OFDBanco.SupportMultiDottedExtensions = True
        Me.OFDBanco.Title = "Banco de Dados"
        '
        'TabPage16
        '
        Me.TabPage16.BackColor = System.Drawing.Color.White
        Me.TabPage16.Location = New System.Drawing.Point(4, 41)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(716, 463)
        Me.TabPage16.TabIndex = 5
        Me.TabPage16.Text = "Cloud Drive"
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.White
        Me.TabPage11.Location = New System.Drawing.Point(4, 41)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(716, 463)
        Me.TabPage11.TabIndex = 0
        Me.TabPage11.Tag = "10002"
        Me.TabPage11.Text = "Geral"
        '
        'TabPage12
        '
        Me.TabPage12.BackColor = System.Drawing.Color.White
        Me.TabPage12.Location = New System.Drawing.Point(4, 41)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(716, 463)
        Me.TabPage12.TabIndex = 1
        Me.TabPage12.Tag = "10003"
        Me.TabPage12.Text = "Cópia de Segurança"
        '
        'TabPage13
        '
        Me.TabPage13.BackColor = System.Drawing.Color.White
        Me.TabPage13.Location = New System.Drawing.Point(4, 41)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(716, 463)
        Me.TabPage13.TabIndex = 2
        Me.TabPage13.Tag = "10004"
        Me.TabPage13.Text = "Rede"
        '
        'TabPage14
        '
        Me.TabPage14.BackColor = System.Drawing.Color.White
        Me.TabPage14.Location = New System.Drawing.Point(4, 41)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(716, 463)
        Me.TabPage14.TabIndex = 3
        Me.TabPage14.Tag = "10005"
        Me.TabPage14.Text = "Idiomas"
        '
        'TabPage15
        '
        Me.TabPage15.BackColor = System.Drawing.Color.White
        Me.TabPage15.Location = New System.Drawing.Point(4, 41)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(716, 463)
        Me.TabPage15.TabIndex = 4
        Me.TabPage15.Tag = "10047"
        Me.TabPage15.Text = "Usuários"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Multiselect = False
        Me.FolderBrowserDialog1.RootFolder = "C:\"
        Me.FolderBrowserDialog1.Title = "Please select a folder..."
        '
        'TextBoxSenha1
        '
        Me.TextBoxSenha1.ExibirImagem = False
        Me.TextBoxSenha1.ForeColor = System.Drawing.Color.Black
        Me.TextBoxSenha1.ForeColorRotulo = System.Drawing.Color.Black
        Me.TextBoxSenha1.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TextBoxSenha1.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxSenha1.LostFocusColor = System.Drawing.Color.White
        Me.TextBoxSenha1.Name = "TextBoxSenha1"
        Me.TextBoxSenha1.Size = New System.Drawing.Size(182, 20)
        Me.TextBoxSenha1.TabIndex = 0
        Me.TextBoxSenha1.TextoVazioColor = System.Drawing.Color.Gray
        Me.TextBoxSenha1.TextoVazioDescricao = ""
        Me.TextBoxSenha1.UseSystemPasswordChar = True
        '
        'FrmPrefrencias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(789, 454)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmPrefrencias"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Prefrencias"
        Me.Panel1.ResumeLayout(False)
        Me.MetroTabControl1.ResumeLayout(False)
        Me.TabPageGeral.ResumeLayout(False)
        Me.TabPageGeral.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpImagem.ResumeLayout(False)
        Me.grpImagem.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageCloudDrive.ResumeLayout(False)
        Me.TabPageCloudDrive.PerformLayout()
        Me.MetroTabControl2.ResumeLayout(False)
        Me.MTPSybevanDrive.ResumeLayout(False)
        Me.MTPSybevanDrive.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MTPGoogleDrive.ResumeLayout(False)
        Me.MTPGoogleDrive.PerformLayout()
        Me.GroupBoxGoogleDrive.ResumeLayout(False)
        Me.GroupBoxGoogleDrive.PerformLayout()
        CType(Me.Foto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MTPMegaUpload.ResumeLayout(False)
        Me.MTPMegaUpload.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MTPAmazonDrive.ResumeLayout(False)
        Me.MTPAmazonDrive.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MTPDropbox.ResumeLayout(False)
        Me.MTPDropbox.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MTPOneDrive.ResumeLayout(False)
        Me.MTPOneDrive.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageUsuario.ResumeLayout(False)
        Me.TabPageUsuario.PerformLayout()
        Me.TabPageBackup.ResumeLayout(False)
        Me.TabPageBackup.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.btnProcurarExportar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbArquivosTransferidos.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.btnProcurarCopia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageRede.ResumeLayout(False)
        Me.TabPageRede.PerformLayout()
        CType(Me.btnLimpar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnArquivoBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnProcurarTelnet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageIdiomas.ResumeLayout(False)
        Me.TabPageIdiomas.PerformLayout()
        Me.PainelComboConexao.ResumeLayout(False)
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
