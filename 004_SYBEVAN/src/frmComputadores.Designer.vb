<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmComputadores
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmComputadores))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtImagem = New System.Windows.Forms.TextBox()
        Me.MetroControleTab = New MetroFramework.Controls.MetroTabControl()
        Me.MetroTabPage1 = New MetroFramework.Controls.MetroTabPage()
        Me.BtnRepete = New System.Windows.Forms.PictureBox()
        Me.picImagem = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblErro = New System.Windows.Forms.Label()
        Me.lblAvisoCaps = New System.Windows.Forms.Label()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.txtLocalizacao = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnPegaIP = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnListaComputadores = New System.Windows.Forms.PictureBox()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPorta = New System.Windows.Forms.TextBox()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.txtServidor = New System.Windows.Forms.TextBox()
        Me.txtDominio = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmbAutentica = New System.Windows.Forms.ComboBox()
        Me.PicAutentica = New System.Windows.Forms.PictureBox()
        Me.PicValidacao = New System.Windows.Forms.PictureBox()
        Me.MetroTabPage2 = New MetroFramework.Controls.MetroTabPage()
        Me.rb1920x1200 = New System.Windows.Forms.RadioButton()
        Me.rb1366x768 = New System.Windows.Forms.RadioButton()
        Me.rb1024x768 = New System.Windows.Forms.RadioButton()
        Me.rb1600x1200 = New System.Windows.Forms.RadioButton()
        Me.rb1280x1024 = New System.Windows.Forms.RadioButton()
        Me.rb800x600 = New System.Windows.Forms.RadioButton()
        Me.txtCor = New System.Windows.Forms.TextBox()
        Me.chkRedimensionar = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.nLargura = New System.Windows.Forms.NumericUpDown()
        Me.rbCustomizado = New System.Windows.Forms.RadioButton()
        Me.lblTelaLargura = New System.Windows.Forms.Label()
        Me.nAltura = New System.Windows.Forms.NumericUpDown()
        Me.lblTelaAltura = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.MetroTrackBar1 = New MetroFramework.Controls.MetroTrackBar()
        Me.lblPixel = New System.Windows.Forms.Label()
        Me.chkFullRDP = New System.Windows.Forms.CheckBox()
        Me.rbTelaCheia = New System.Windows.Forms.RadioButton()
        Me.chkAreaTrabalho = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.MetroTrackBar2 = New MetroFramework.Controls.MetroTrackBar()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lblBits = New System.Windows.Forms.Label()
        Me.MetroTabPage3 = New MetroFramework.Controls.MetroTabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cmbAudio = New System.Windows.Forms.ComboBox()
        Me.PicAudio = New System.Windows.Forms.PictureBox()
        Me.lblTocarAudio = New System.Windows.Forms.Label()
        Me.chkSmartCards = New System.Windows.Forms.CheckBox()
        Me.chkPortas = New System.Windows.Forms.CheckBox()
        Me.chkAreaTransferencia = New System.Windows.Forms.CheckBox()
        Me.chkDispositivos = New System.Windows.Forms.CheckBox()
        Me.chkImpressoras = New System.Windows.Forms.CheckBox()
        Me.chkDiscos = New System.Windows.Forms.CheckBox()
        Me.MetroTabPage4 = New MetroFramework.Controls.MetroTabPage()
        Me.txtLinhaTelnet = New System.Windows.Forms.TextBox()
        Me.txtPortaTelnet = New System.Windows.Forms.TextBox()
        Me.rtbSobreTelnet = New System.Windows.Forms.RichTextBox()
        Me.chkTelnet = New System.Windows.Forms.CheckBox()
        Me.lblPortaTelnet = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTipo = New System.Windows.Forms.TextBox()
        Me.txtGrupo = New System.Windows.Forms.TextBox()
        Me.LabelLinkRegistro = New System.Windows.Forms.LinkLabel()
        Me.lblNoSelecionado = New System.Windows.Forms.Label()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.lblLargura = New System.Windows.Forms.Label()
        Me.lblAltura = New System.Windows.Forms.Label()
        Me.chkSalvar = New System.Windows.Forms.CheckBox()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.chkConectar = New System.Windows.Forms.CheckBox()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExcluir = New BorderlessFlatButton()
        Me.btnSalvar = New BorderlessFlatButton()
        Me.txtSenha = New TextBoxSenha()
        Me.Panel1.SuspendLayout()
        Me.MetroControleTab.SuspendLayout()
        Me.MetroTabPage1.SuspendLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnPegaIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnListaComputadores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.PicAutentica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MetroTabPage2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nLargura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nAltura, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MetroTabPage3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PicAudio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MetroTabPage4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtImagem)
        Me.Panel1.Controls.Add(Me.MetroControleTab)
        Me.Panel1.Controls.Add(Me.txtTipo)
        Me.Panel1.Controls.Add(Me.txtGrupo)
        Me.Panel1.Controls.Add(Me.LabelLinkRegistro)
        Me.Panel1.Controls.Add(Me.lblNoSelecionado)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.lblLargura)
        Me.Panel1.Controls.Add(Me.lblAltura)
        Me.Panel1.Controls.Add(Me.chkSalvar)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.chkConectar)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(626, 373)
        Me.Panel1.TabIndex = 2
        '
        'txtImagem
        '
        Me.txtImagem.Location = New System.Drawing.Point(598, 709)
        Me.txtImagem.Name = "txtImagem"
        Me.txtImagem.Size = New System.Drawing.Size(100, 20)
        Me.txtImagem.TabIndex = 29
        Me.txtImagem.Visible = False
        '
        'MetroControleTab
        '
        Me.MetroControleTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroControleTab.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.MetroControleTab.Controls.Add(Me.MetroTabPage1)
        Me.MetroControleTab.Controls.Add(Me.MetroTabPage2)
        Me.MetroControleTab.Controls.Add(Me.MetroTabPage3)
        Me.MetroControleTab.Controls.Add(Me.MetroTabPage4)
        Me.MetroControleTab.Cursor = System.Windows.Forms.Cursors.Hand
        Me.MetroControleTab.FontWeight = MetroFramework.MetroTabControlWeight.Regular
        Me.MetroControleTab.HotTrack = True
        Me.MetroControleTab.Location = New System.Drawing.Point(6, 39)
        Me.MetroControleTab.Multiline = True
        Me.MetroControleTab.Name = "MetroControleTab"
        Me.MetroControleTab.SelectedIndex = 0
        Me.MetroControleTab.ShowToolTips = True
        Me.MetroControleTab.Size = New System.Drawing.Size(611, 314)
        Me.MetroControleTab.TabIndex = 32
        Me.MetroControleTab.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.MetroControleTab.UseSelectable = True
        '
        'MetroTabPage1
        '
        Me.MetroTabPage1.BackColor = System.Drawing.Color.White
        Me.MetroTabPage1.Controls.Add(Me.txtSenha)
        Me.MetroTabPage1.Controls.Add(Me.BtnRepete)
        Me.MetroTabPage1.Controls.Add(Me.picImagem)
        Me.MetroTabPage1.Controls.Add(Me.Label9)
        Me.MetroTabPage1.Controls.Add(Me.Panel6)
        Me.MetroTabPage1.Controls.Add(Me.Label5)
        Me.MetroTabPage1.Controls.Add(Me.Label8)
        Me.MetroTabPage1.Controls.Add(Me.lblErro)
        Me.MetroTabPage1.Controls.Add(Me.lblAvisoCaps)
        Me.MetroTabPage1.Controls.Add(Me.txtDescricao)
        Me.MetroTabPage1.Controls.Add(Me.txtLocalizacao)
        Me.MetroTabPage1.Controls.Add(Me.Label4)
        Me.MetroTabPage1.Controls.Add(Me.Label7)
        Me.MetroTabPage1.Controls.Add(Me.btnPegaIP)
        Me.MetroTabPage1.Controls.Add(Me.Label3)
        Me.MetroTabPage1.Controls.Add(Me.btnListaComputadores)
        Me.MetroTabPage1.Controls.Add(Me.txtUsuario)
        Me.MetroTabPage1.Controls.Add(Me.Label10)
        Me.MetroTabPage1.Controls.Add(Me.Label6)
        Me.MetroTabPage1.Controls.Add(Me.txtPorta)
        Me.MetroTabPage1.Controls.Add(Me.txtDisplay)
        Me.MetroTabPage1.Controls.Add(Me.txtServidor)
        Me.MetroTabPage1.Controls.Add(Me.txtDominio)
        Me.MetroTabPage1.Controls.Add(Me.Label2)
        Me.MetroTabPage1.Controls.Add(Me.Panel4)
        Me.MetroTabPage1.Controls.Add(Me.PicValidacao)
        Me.MetroTabPage1.HorizontalScrollbarBarColor = True
        Me.MetroTabPage1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage1.HorizontalScrollbarSize = 10
        Me.MetroTabPage1.Location = New System.Drawing.Point(4, 41)
        Me.MetroTabPage1.Name = "MetroTabPage1"
        Me.MetroTabPage1.Size = New System.Drawing.Size(603, 269)
        Me.MetroTabPage1.Style = MetroFramework.MetroColorStyle.Black
        Me.MetroTabPage1.TabIndex = 0
        Me.MetroTabPage1.Tag = "10030"
        Me.MetroTabPage1.Text = "Dados de Conexão"
        Me.MetroTabPage1.UseCustomBackColor = True
        Me.MetroTabPage1.UseCustomForeColor = True
        Me.MetroTabPage1.UseStyleColors = True
        Me.MetroTabPage1.VerticalScrollbarBarColor = True
        Me.MetroTabPage1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage1.VerticalScrollbarSize = 10
        '
        'BtnRepete
        '
        Me.BtnRepete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRepete.Image = My.Resources.Resources.repete16x16
        Me.BtnRepete.Location = New System.Drawing.Point(256, 49)
        Me.BtnRepete.Name = "BtnRepete"
        Me.BtnRepete.Size = New System.Drawing.Size(16, 16)
        Me.BtnRepete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnRepete.TabIndex = 112
        Me.BtnRepete.TabStop = False
        Me.BtnRepete.Tag = "T1003"
        '
        'picImagem
        '
        Me.picImagem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picImagem.BackColor = System.Drawing.Color.White
        Me.picImagem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImagem.Location = New System.Drawing.Point(531, 214)
        Me.picImagem.Name = "picImagem"
        Me.picImagem.Padding = New System.Windows.Forms.Padding(3)
        Me.picImagem.Size = New System.Drawing.Size(55, 48)
        Me.picImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picImagem.TabIndex = 30
        Me.picImagem.TabStop = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(270, 149)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Tag = "10038"
        Me.Label9.Text = "Descrição"
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.AutoScroll = True
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Location = New System.Drawing.Point(19, 215)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(506, 47)
        Me.Panel6.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(16, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Tag = "10014"
        Me.Label5.Text = "Autenticação"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(270, 101)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Tag = "10017"
        Me.Label8.Text = "Localização"
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.ForeColor = System.Drawing.Color.Maroon
        Me.lblErro.Location = New System.Drawing.Point(333, 13)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(0, 13)
        Me.lblErro.TabIndex = 22
        '
        'lblAvisoCaps
        '
        Me.lblAvisoCaps.AutoSize = True
        Me.lblAvisoCaps.BackColor = System.Drawing.Color.White
        Me.lblAvisoCaps.ForeColor = System.Drawing.Color.Maroon
        Me.lblAvisoCaps.Location = New System.Drawing.Point(271, 188)
        Me.lblAvisoCaps.Name = "lblAvisoCaps"
        Me.lblAvisoCaps.Size = New System.Drawing.Size(39, 13)
        Me.lblAvisoCaps.TabIndex = 27
        Me.lblAvisoCaps.Tag = "10033"
        Me.lblAvisoCaps.Text = "Label1"
        Me.lblAvisoCaps.Visible = False
        '
        'txtDescricao
        '
        Me.txtDescricao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescricao.Location = New System.Drawing.Point(273, 165)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(317, 20)
        Me.txtDescricao.TabIndex = 8
        '
        'txtLocalizacao
        '
        Me.txtLocalizacao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLocalizacao.Location = New System.Drawing.Point(273, 118)
        Me.txtLocalizacao.Name = "txtLocalizacao"
        Me.txtLocalizacao.Size = New System.Drawing.Size(317, 20)
        Me.txtLocalizacao.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(16, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Tag = "10020"
        Me.Label4.Text = "Senha"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(270, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Tag = "10016"
        Me.Label7.Text = "Exibir Como"
        '
        'btnPegaIP
        '
        Me.btnPegaIP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPegaIP.Image = My.Resources.Resources.ip
        Me.btnPegaIP.Location = New System.Drawing.Point(489, 32)
        Me.btnPegaIP.Name = "btnPegaIP"
        Me.btnPegaIP.Size = New System.Drawing.Size(16, 16)
        Me.btnPegaIP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnPegaIP.TabIndex = 24
        Me.btnPegaIP.TabStop = False
        Me.btnPegaIP.Tag = "P1002"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(16, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Tag = "10025"
        Me.Label3.Text = "Usuário"
        '
        'btnListaComputadores
        '
        Me.btnListaComputadores.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnListaComputadores.Image = My.Resources.Resources.host
        Me.btnListaComputadores.Location = New System.Drawing.Point(470, 32)
        Me.btnListaComputadores.Name = "btnListaComputadores"
        Me.btnListaComputadores.Size = New System.Drawing.Size(16, 16)
        Me.btnListaComputadores.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnListaComputadores.TabIndex = 25
        Me.btnListaComputadores.TabStop = False
        Me.btnListaComputadores.Tag = "P1001"
        '
        'txtUsuario
        '
        Me.txtUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUsuario.Location = New System.Drawing.Point(19, 75)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(234, 20)
        Me.txtUsuario.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(541, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Tag = "10018"
        Me.Label10.Text = "Porta"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(270, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Tag = "10021"
        Me.Label6.Text = "Servidor"
        '
        'txtPorta
        '
        Me.txtPorta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPorta.Location = New System.Drawing.Point(544, 30)
        Me.txtPorta.Name = "txtPorta"
        Me.txtPorta.Size = New System.Drawing.Size(47, 20)
        Me.txtPorta.TabIndex = 2
        '
        'txtDisplay
        '
        Me.txtDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDisplay.Location = New System.Drawing.Point(273, 75)
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.Size = New System.Drawing.Size(318, 20)
        Me.txtDisplay.TabIndex = 4
        '
        'txtServidor
        '
        Me.txtServidor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtServidor.Location = New System.Drawing.Point(273, 30)
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(235, 20)
        Me.txtServidor.TabIndex = 1
        '
        'txtDominio
        '
        Me.txtDominio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDominio.Location = New System.Drawing.Point(19, 30)
        Me.txtDominio.Name = "txtDominio"
        Me.txtDominio.Size = New System.Drawing.Size(234, 20)
        Me.txtDominio.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "10015"
        Me.Label2.Text = "Domínio"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.cmbAutentica)
        Me.Panel4.Controls.Add(Me.PicAutentica)
        Me.Panel4.Location = New System.Drawing.Point(18, 163)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(234, 25)
        Me.Panel4.TabIndex = 7
        '
        'cmbAutentica
        '
        Me.cmbAutentica.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAutentica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutentica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbAutentica.FormattingEnabled = True
        Me.cmbAutentica.Location = New System.Drawing.Point(25, 0)
        Me.cmbAutentica.Name = "cmbAutentica"
        Me.cmbAutentica.Size = New System.Drawing.Size(208, 21)
        Me.cmbAutentica.TabIndex = 0
        Me.cmbAutentica.Tag = "C1001"
        '
        'PicAutentica
        '
        Me.PicAutentica.BackColor = System.Drawing.Color.White
        Me.PicAutentica.Image = My.Resources.Resources.padlockopen16x16
        Me.PicAutentica.Location = New System.Drawing.Point(3, 3)
        Me.PicAutentica.Name = "PicAutentica"
        Me.PicAutentica.Size = New System.Drawing.Size(16, 16)
        Me.PicAutentica.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicAutentica.TabIndex = 3
        Me.PicAutentica.TabStop = False
        '
        'PicValidacao
        '
        Me.PicValidacao.BackColor = System.Drawing.Color.White
        Me.PicValidacao.Location = New System.Drawing.Point(514, 28)
        Me.PicValidacao.Name = "PicValidacao"
        Me.PicValidacao.Size = New System.Drawing.Size(24, 24)
        Me.PicValidacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicValidacao.TabIndex = 6
        Me.PicValidacao.TabStop = False
        '
        'MetroTabPage2
        '
        Me.MetroTabPage2.BackColor = System.Drawing.Color.White
        Me.MetroTabPage2.Controls.Add(Me.rb1920x1200)
        Me.MetroTabPage2.Controls.Add(Me.rb1366x768)
        Me.MetroTabPage2.Controls.Add(Me.rb1024x768)
        Me.MetroTabPage2.Controls.Add(Me.rb1600x1200)
        Me.MetroTabPage2.Controls.Add(Me.rb1280x1024)
        Me.MetroTabPage2.Controls.Add(Me.rb800x600)
        Me.MetroTabPage2.Controls.Add(Me.txtCor)
        Me.MetroTabPage2.Controls.Add(Me.chkRedimensionar)
        Me.MetroTabPage2.Controls.Add(Me.PictureBox1)
        Me.MetroTabPage2.Controls.Add(Me.Panel3)
        Me.MetroTabPage2.Controls.Add(Me.chkAreaTrabalho)
        Me.MetroTabPage2.Controls.Add(Me.GroupBox5)
        Me.MetroTabPage2.HorizontalScrollbarBarColor = True
        Me.MetroTabPage2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage2.HorizontalScrollbarSize = 10
        Me.MetroTabPage2.Location = New System.Drawing.Point(4, 41)
        Me.MetroTabPage2.Name = "MetroTabPage2"
        Me.MetroTabPage2.Size = New System.Drawing.Size(603, 269)
        Me.MetroTabPage2.Style = MetroFramework.MetroColorStyle.Blue
        Me.MetroTabPage2.TabIndex = 1
        Me.MetroTabPage2.Tag = "10031"
        Me.MetroTabPage2.Text = "Tela"
        Me.MetroTabPage2.UseCustomBackColor = True
        Me.MetroTabPage2.UseCustomForeColor = True
        Me.MetroTabPage2.UseStyleColors = True
        Me.MetroTabPage2.VerticalScrollbarBarColor = True
        Me.MetroTabPage2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage2.VerticalScrollbarSize = 10
        '
        'rb1920x1200
        '
        Me.rb1920x1200.AutoSize = True
        Me.rb1920x1200.BackColor = System.Drawing.Color.White
        Me.rb1920x1200.Location = New System.Drawing.Point(507, 252)
        Me.rb1920x1200.Name = "rb1920x1200"
        Me.rb1920x1200.Size = New System.Drawing.Size(87, 17)
        Me.rb1920x1200.TabIndex = 29
        Me.rb1920x1200.TabStop = True
        Me.rb1920x1200.Text = "rb1920x1200"
        Me.rb1920x1200.UseVisualStyleBackColor = False
        Me.rb1920x1200.Visible = False
        '
        'rb1366x768
        '
        Me.rb1366x768.AutoSize = True
        Me.rb1366x768.BackColor = System.Drawing.Color.White
        Me.rb1366x768.Location = New System.Drawing.Point(411, 252)
        Me.rb1366x768.Name = "rb1366x768"
        Me.rb1366x768.Size = New System.Drawing.Size(81, 17)
        Me.rb1366x768.TabIndex = 29
        Me.rb1366x768.TabStop = True
        Me.rb1366x768.Text = "rb1366x768"
        Me.rb1366x768.UseVisualStyleBackColor = False
        Me.rb1366x768.Visible = False
        '
        'rb1024x768
        '
        Me.rb1024x768.AutoSize = True
        Me.rb1024x768.BackColor = System.Drawing.Color.White
        Me.rb1024x768.Location = New System.Drawing.Point(317, 252)
        Me.rb1024x768.Name = "rb1024x768"
        Me.rb1024x768.Size = New System.Drawing.Size(81, 17)
        Me.rb1024x768.TabIndex = 29
        Me.rb1024x768.TabStop = True
        Me.rb1024x768.Text = "rb1024x768"
        Me.rb1024x768.UseVisualStyleBackColor = False
        Me.rb1024x768.Visible = False
        '
        'rb1600x1200
        '
        Me.rb1600x1200.AutoSize = True
        Me.rb1600x1200.BackColor = System.Drawing.Color.White
        Me.rb1600x1200.Location = New System.Drawing.Point(507, 235)
        Me.rb1600x1200.Name = "rb1600x1200"
        Me.rb1600x1200.Size = New System.Drawing.Size(87, 17)
        Me.rb1600x1200.TabIndex = 29
        Me.rb1600x1200.TabStop = True
        Me.rb1600x1200.Text = "rb1600x1200"
        Me.rb1600x1200.UseVisualStyleBackColor = False
        Me.rb1600x1200.Visible = False
        '
        'rb1280x1024
        '
        Me.rb1280x1024.AutoSize = True
        Me.rb1280x1024.BackColor = System.Drawing.Color.White
        Me.rb1280x1024.Location = New System.Drawing.Point(411, 235)
        Me.rb1280x1024.Name = "rb1280x1024"
        Me.rb1280x1024.Size = New System.Drawing.Size(87, 17)
        Me.rb1280x1024.TabIndex = 29
        Me.rb1280x1024.TabStop = True
        Me.rb1280x1024.Text = "rb1280x1024"
        Me.rb1280x1024.UseVisualStyleBackColor = False
        Me.rb1280x1024.Visible = False
        '
        'rb800x600
        '
        Me.rb800x600.AutoSize = True
        Me.rb800x600.BackColor = System.Drawing.Color.White
        Me.rb800x600.Location = New System.Drawing.Point(317, 235)
        Me.rb800x600.Name = "rb800x600"
        Me.rb800x600.Size = New System.Drawing.Size(75, 17)
        Me.rb800x600.TabIndex = 29
        Me.rb800x600.TabStop = True
        Me.rb800x600.Text = "rb800x600"
        Me.rb800x600.UseVisualStyleBackColor = False
        Me.rb800x600.Visible = False
        '
        'txtCor
        '
        Me.txtCor.BackColor = System.Drawing.Color.White
        Me.txtCor.Location = New System.Drawing.Point(268, 246)
        Me.txtCor.Name = "txtCor"
        Me.txtCor.Size = New System.Drawing.Size(38, 20)
        Me.txtCor.TabIndex = 28
        Me.txtCor.Text = "32"
        Me.txtCor.Visible = False
        '
        'chkRedimensionar
        '
        Me.chkRedimensionar.AutoSize = True
        Me.chkRedimensionar.BackColor = System.Drawing.Color.White
        Me.chkRedimensionar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkRedimensionar.Location = New System.Drawing.Point(22, 235)
        Me.chkRedimensionar.Name = "chkRedimensionar"
        Me.chkRedimensionar.Size = New System.Drawing.Size(187, 17)
        Me.chkRedimensionar.TabIndex = 9
        Me.chkRedimensionar.Tag = "10042"
        Me.chkRedimensionar.Text = "Não exibir barra de rolagem na tela"
        Me.chkRedimensionar.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = My.Resources.Resources.monitor256x256
        Me.PictureBox1.Location = New System.Drawing.Point(457, 101)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(143, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.chkFullRDP)
        Me.Panel3.Controls.Add(Me.rbTelaCheia)
        Me.Panel3.Location = New System.Drawing.Point(16, 18)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(246, 187)
        Me.Panel3.TabIndex = 22
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.nLargura)
        Me.GroupBox4.Controls.Add(Me.rbCustomizado)
        Me.GroupBox4.Controls.Add(Me.lblTelaLargura)
        Me.GroupBox4.Controls.Add(Me.nAltura)
        Me.GroupBox4.Controls.Add(Me.lblTelaAltura)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 78)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(246, 68)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        '
        'nLargura
        '
        Me.nLargura.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nLargura.Location = New System.Drawing.Point(10, 35)
        Me.nLargura.Maximum = New Decimal(New Integer() {2024, 0, 0, 0})
        Me.nLargura.Name = "nLargura"
        Me.nLargura.Size = New System.Drawing.Size(69, 20)
        Me.nLargura.TabIndex = 4
        Me.nLargura.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nLargura.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'rbCustomizado
        '
        Me.rbCustomizado.AutoSize = True
        Me.rbCustomizado.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbCustomizado.FlatAppearance.BorderSize = 2
        Me.rbCustomizado.FlatAppearance.MouseDownBackColor = System.Drawing.Color.WhiteSmoke
        Me.rbCustomizado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbCustomizado.Location = New System.Drawing.Point(9, 0)
        Me.rbCustomizado.Name = "rbCustomizado"
        Me.rbCustomizado.Size = New System.Drawing.Size(84, 17)
        Me.rbCustomizado.TabIndex = 3
        Me.rbCustomizado.Tag = "10028"
        Me.rbCustomizado.Text = "Customizada"
        Me.rbCustomizado.UseVisualStyleBackColor = True
        '
        'lblTelaLargura
        '
        Me.lblTelaLargura.AutoSize = True
        Me.lblTelaLargura.Location = New System.Drawing.Point(10, 19)
        Me.lblTelaLargura.Name = "lblTelaLargura"
        Me.lblTelaLargura.Size = New System.Drawing.Size(43, 13)
        Me.lblTelaLargura.TabIndex = 4
        Me.lblTelaLargura.Tag = "10023"
        Me.lblTelaLargura.Text = "Largura"
        '
        'nAltura
        '
        Me.nAltura.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nAltura.Location = New System.Drawing.Point(167, 35)
        Me.nAltura.Maximum = New Decimal(New Integer() {1900, 0, 0, 0})
        Me.nAltura.Name = "nAltura"
        Me.nAltura.Size = New System.Drawing.Size(69, 20)
        Me.nAltura.TabIndex = 5
        Me.nAltura.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nAltura.Value = New Decimal(New Integer() {600, 0, 0, 0})
        '
        'lblTelaAltura
        '
        Me.lblTelaAltura.AutoSize = True
        Me.lblTelaAltura.Location = New System.Drawing.Point(167, 19)
        Me.lblTelaAltura.Name = "lblTelaAltura"
        Me.lblTelaAltura.Size = New System.Drawing.Size(34, 13)
        Me.lblTelaAltura.TabIndex = 5
        Me.lblTelaAltura.Tag = "10022"
        Me.lblTelaAltura.Text = "Altura"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.MetroTrackBar1)
        Me.GroupBox3.Controls.Add(Me.lblPixel)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(246, 78)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Tag = "10012"
        Me.GroupBox3.Text = "Selecione a resolução"
        '
        'MetroTrackBar1
        '
        Me.MetroTrackBar1.BackColor = System.Drawing.Color.Transparent
        Me.MetroTrackBar1.Location = New System.Drawing.Point(13, 27)
        Me.MetroTrackBar1.Maximum = 7
        Me.MetroTrackBar1.Name = "MetroTrackBar1"
        Me.MetroTrackBar1.Size = New System.Drawing.Size(223, 23)
        Me.MetroTrackBar1.TabIndex = 14
        Me.MetroTrackBar1.Text = "MetroTrackbar1"
        Me.MetroTrackBar1.Value = 1
        '
        'lblPixel
        '
        Me.lblPixel.Location = New System.Drawing.Point(6, 51)
        Me.lblPixel.Name = "lblPixel"
        Me.lblPixel.Size = New System.Drawing.Size(235, 23)
        Me.lblPixel.TabIndex = 13
        Me.lblPixel.Text = "800 x 600"
        Me.lblPixel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkFullRDP
        '
        Me.chkFullRDP.AutoSize = True
        Me.chkFullRDP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFullRDP.Location = New System.Drawing.Point(6, 167)
        Me.chkFullRDP.Name = "chkFullRDP"
        Me.chkFullRDP.Size = New System.Drawing.Size(172, 17)
        Me.chkFullRDP.TabIndex = 7
        Me.chkFullRDP.Tag = "10007"
        Me.chkFullRDP.Text = "Exibir no padrão Windows RDP"
        Me.chkFullRDP.UseVisualStyleBackColor = True
        '
        'rbTelaCheia
        '
        Me.rbTelaCheia.AutoSize = True
        Me.rbTelaCheia.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbTelaCheia.FlatAppearance.BorderSize = 2
        Me.rbTelaCheia.FlatAppearance.MouseDownBackColor = System.Drawing.Color.WhiteSmoke
        Me.rbTelaCheia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbTelaCheia.Location = New System.Drawing.Point(6, 147)
        Me.rbTelaCheia.Name = "rbTelaCheia"
        Me.rbTelaCheia.Size = New System.Drawing.Size(74, 17)
        Me.rbTelaCheia.TabIndex = 6
        Me.rbTelaCheia.Tag = "10029"
        Me.rbTelaCheia.Text = "Tela cheia"
        Me.rbTelaCheia.UseVisualStyleBackColor = True
        '
        'chkAreaTrabalho
        '
        Me.chkAreaTrabalho.AutoSize = True
        Me.chkAreaTrabalho.BackColor = System.Drawing.Color.White
        Me.chkAreaTrabalho.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAreaTrabalho.Location = New System.Drawing.Point(22, 210)
        Me.chkAreaTrabalho.Name = "chkAreaTrabalho"
        Me.chkAreaTrabalho.Size = New System.Drawing.Size(256, 17)
        Me.chkAreaTrabalho.TabIndex = 8
        Me.chkAreaTrabalho.Tag = "10002"
        Me.chkAreaTrabalho.Text = "Redimenssionar conforme minha área de trabalho"
        Me.chkAreaTrabalho.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.White
        Me.GroupBox5.Controls.Add(Me.MetroTrackBar2)
        Me.GroupBox5.Controls.Add(Me.PictureBox3)
        Me.GroupBox5.Controls.Add(Me.lblBits)
        Me.GroupBox5.Location = New System.Drawing.Point(315, 18)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(285, 78)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Tag = "10013"
        Me.GroupBox5.Text = "Definição de Cores"
        '
        'MetroTrackBar2
        '
        Me.MetroTrackBar2.BackColor = System.Drawing.Color.Transparent
        Me.MetroTrackBar2.Location = New System.Drawing.Point(13, 28)
        Me.MetroTrackBar2.Maximum = 5
        Me.MetroTrackBar2.Name = "MetroTrackBar2"
        Me.MetroTrackBar2.Size = New System.Drawing.Size(210, 23)
        Me.MetroTrackBar2.TabIndex = 16
        Me.MetroTrackBar2.Text = "MetroTrackbar2"
        Me.MetroTrackBar2.Value = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.cores
        Me.PictureBox3.Location = New System.Drawing.Point(229, 19)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(50, 48)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 15
        Me.PictureBox3.TabStop = False
        '
        'lblBits
        '
        Me.lblBits.Location = New System.Drawing.Point(10, 51)
        Me.lblBits.Name = "lblBits"
        Me.lblBits.Size = New System.Drawing.Size(181, 21)
        Me.lblBits.TabIndex = 10
        Me.lblBits.Text = "8 Bits"
        Me.lblBits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MetroTabPage3
        '
        Me.MetroTabPage3.BackColor = System.Drawing.Color.White
        Me.MetroTabPage3.Controls.Add(Me.Panel5)
        Me.MetroTabPage3.Controls.Add(Me.lblTocarAudio)
        Me.MetroTabPage3.Controls.Add(Me.chkSmartCards)
        Me.MetroTabPage3.Controls.Add(Me.chkPortas)
        Me.MetroTabPage3.Controls.Add(Me.chkAreaTransferencia)
        Me.MetroTabPage3.Controls.Add(Me.chkDispositivos)
        Me.MetroTabPage3.Controls.Add(Me.chkImpressoras)
        Me.MetroTabPage3.Controls.Add(Me.chkDiscos)
        Me.MetroTabPage3.HorizontalScrollbarBarColor = True
        Me.MetroTabPage3.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage3.HorizontalScrollbarSize = 10
        Me.MetroTabPage3.Location = New System.Drawing.Point(4, 41)
        Me.MetroTabPage3.Name = "MetroTabPage3"
        Me.MetroTabPage3.Size = New System.Drawing.Size(603, 269)
        Me.MetroTabPage3.Style = MetroFramework.MetroColorStyle.Green
        Me.MetroTabPage3.TabIndex = 2
        Me.MetroTabPage3.Tag = "10032"
        Me.MetroTabPage3.Text = "Compartilhamento"
        Me.MetroTabPage3.UseCustomBackColor = True
        Me.MetroTabPage3.UseCustomForeColor = True
        Me.MetroTabPage3.UseStyleColors = True
        Me.MetroTabPage3.VerticalScrollbarBarColor = True
        Me.MetroTabPage3.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage3.VerticalScrollbarSize = 10
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.cmbAudio)
        Me.Panel5.Controls.Add(Me.PicAudio)
        Me.Panel5.Location = New System.Drawing.Point(19, 176)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(175, 25)
        Me.Panel5.TabIndex = 27
        '
        'cmbAudio
        '
        Me.cmbAudio.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAudio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAudio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbAudio.FormattingEnabled = True
        Me.cmbAudio.Items.AddRange(New Object() {"Local", "Servidor", "Disabilitado"})
        Me.cmbAudio.Location = New System.Drawing.Point(23, 0)
        Me.cmbAudio.Name = "cmbAudio"
        Me.cmbAudio.Size = New System.Drawing.Size(149, 21)
        Me.cmbAudio.TabIndex = 4
        '
        'PicAudio
        '
        Me.PicAudio.Image = My.Resources.Resources.som16x16
        Me.PicAudio.Location = New System.Drawing.Point(3, 3)
        Me.PicAudio.Name = "PicAudio"
        Me.PicAudio.Size = New System.Drawing.Size(16, 16)
        Me.PicAudio.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicAudio.TabIndex = 3
        Me.PicAudio.TabStop = False
        '
        'lblTocarAudio
        '
        Me.lblTocarAudio.AutoSize = True
        Me.lblTocarAudio.BackColor = System.Drawing.Color.White
        Me.lblTocarAudio.Location = New System.Drawing.Point(16, 158)
        Me.lblTocarAudio.Name = "lblTocarAudio"
        Me.lblTocarAudio.Size = New System.Drawing.Size(68, 13)
        Me.lblTocarAudio.TabIndex = 9
        Me.lblTocarAudio.Tag = "10024"
        Me.lblTocarAudio.Text = "Tocar Áudio:"
        '
        'chkSmartCards
        '
        Me.chkSmartCards.AutoSize = True
        Me.chkSmartCards.BackColor = System.Drawing.Color.White
        Me.chkSmartCards.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkSmartCards.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSmartCards.Location = New System.Drawing.Point(16, 129)
        Me.chkSmartCards.Name = "chkSmartCards"
        Me.chkSmartCards.Size = New System.Drawing.Size(77, 17)
        Me.chkSmartCards.TabIndex = 5
        Me.chkSmartCards.Tag = "10011"
        Me.chkSmartCards.Text = "SmartCards"
        Me.chkSmartCards.UseVisualStyleBackColor = False
        '
        'chkPortas
        '
        Me.chkPortas.AutoSize = True
        Me.chkPortas.BackColor = System.Drawing.Color.White
        Me.chkPortas.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkPortas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPortas.Location = New System.Drawing.Point(16, 106)
        Me.chkPortas.Name = "chkPortas"
        Me.chkPortas.Size = New System.Drawing.Size(53, 17)
        Me.chkPortas.TabIndex = 4
        Me.chkPortas.Tag = "10009"
        Me.chkPortas.Text = "Portas"
        Me.chkPortas.UseVisualStyleBackColor = False
        '
        'chkAreaTransferencia
        '
        Me.chkAreaTransferencia.AutoSize = True
        Me.chkAreaTransferencia.BackColor = System.Drawing.Color.White
        Me.chkAreaTransferencia.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkAreaTransferencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAreaTransferencia.Location = New System.Drawing.Point(16, 14)
        Me.chkAreaTransferencia.Name = "chkAreaTransferencia"
        Me.chkAreaTransferencia.Size = New System.Drawing.Size(124, 17)
        Me.chkAreaTransferencia.TabIndex = 0
        Me.chkAreaTransferencia.Tag = "10003"
        Me.chkAreaTransferencia.Text = "Área de transferência"
        Me.chkAreaTransferencia.UseVisualStyleBackColor = False
        '
        'chkDispositivos
        '
        Me.chkDispositivos.AutoSize = True
        Me.chkDispositivos.BackColor = System.Drawing.Color.White
        Me.chkDispositivos.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkDispositivos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDispositivos.Location = New System.Drawing.Point(16, 83)
        Me.chkDispositivos.Name = "chkDispositivos"
        Me.chkDispositivos.Size = New System.Drawing.Size(79, 17)
        Me.chkDispositivos.TabIndex = 3
        Me.chkDispositivos.Tag = "10006"
        Me.chkDispositivos.Text = "Dispositivos"
        Me.chkDispositivos.UseVisualStyleBackColor = False
        '
        'chkImpressoras
        '
        Me.chkImpressoras.AutoSize = True
        Me.chkImpressoras.BackColor = System.Drawing.Color.White
        Me.chkImpressoras.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkImpressoras.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkImpressoras.Location = New System.Drawing.Point(16, 37)
        Me.chkImpressoras.Name = "chkImpressoras"
        Me.chkImpressoras.Size = New System.Drawing.Size(79, 17)
        Me.chkImpressoras.TabIndex = 1
        Me.chkImpressoras.Tag = "10008"
        Me.chkImpressoras.Text = "Impressoras"
        Me.chkImpressoras.UseVisualStyleBackColor = False
        '
        'chkDiscos
        '
        Me.chkDiscos.AutoSize = True
        Me.chkDiscos.BackColor = System.Drawing.Color.White
        Me.chkDiscos.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.chkDiscos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDiscos.Location = New System.Drawing.Point(16, 60)
        Me.chkDiscos.Name = "chkDiscos"
        Me.chkDiscos.Size = New System.Drawing.Size(118, 17)
        Me.chkDiscos.TabIndex = 2
        Me.chkDiscos.Tag = "10005"
        Me.chkDiscos.Text = "Unidades de Discos"
        Me.chkDiscos.UseVisualStyleBackColor = False
        '
        'MetroTabPage4
        '
        Me.MetroTabPage4.BackColor = System.Drawing.Color.White
        Me.MetroTabPage4.Controls.Add(Me.txtLinhaTelnet)
        Me.MetroTabPage4.Controls.Add(Me.txtPortaTelnet)
        Me.MetroTabPage4.Controls.Add(Me.rtbSobreTelnet)
        Me.MetroTabPage4.Controls.Add(Me.chkTelnet)
        Me.MetroTabPage4.Controls.Add(Me.lblPortaTelnet)
        Me.MetroTabPage4.Controls.Add(Me.Label1)
        Me.MetroTabPage4.HorizontalScrollbarBarColor = True
        Me.MetroTabPage4.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage4.HorizontalScrollbarSize = 10
        Me.MetroTabPage4.Location = New System.Drawing.Point(4, 41)
        Me.MetroTabPage4.Name = "MetroTabPage4"
        Me.MetroTabPage4.Size = New System.Drawing.Size(603, 269)
        Me.MetroTabPage4.Style = MetroFramework.MetroColorStyle.Red
        Me.MetroTabPage4.TabIndex = 3
        Me.MetroTabPage4.Tag = "10034"
        Me.MetroTabPage4.Text = "Outros"
        Me.MetroTabPage4.UseCustomBackColor = True
        Me.MetroTabPage4.UseCustomForeColor = True
        Me.MetroTabPage4.UseStyleColors = True
        Me.MetroTabPage4.VerticalScrollbarBarColor = True
        Me.MetroTabPage4.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage4.VerticalScrollbarSize = 10
        '
        'txtLinhaTelnet
        '
        Me.txtLinhaTelnet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLinhaTelnet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLinhaTelnet.Location = New System.Drawing.Point(16, 108)
        Me.txtLinhaTelnet.Name = "txtLinhaTelnet"
        Me.txtLinhaTelnet.Size = New System.Drawing.Size(571, 20)
        Me.txtLinhaTelnet.TabIndex = 2
        '
        'txtPortaTelnet
        '
        Me.txtPortaTelnet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPortaTelnet.Location = New System.Drawing.Point(16, 62)
        Me.txtPortaTelnet.Name = "txtPortaTelnet"
        Me.txtPortaTelnet.Size = New System.Drawing.Size(52, 20)
        Me.txtPortaTelnet.TabIndex = 1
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
        Me.rtbSobreTelnet.Location = New System.Drawing.Point(16, 136)
        Me.rtbSobreTelnet.Name = "rtbSobreTelnet"
        Me.rtbSobreTelnet.ReadOnly = True
        Me.rtbSobreTelnet.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbSobreTelnet.ShowSelectionMargin = True
        Me.rtbSobreTelnet.Size = New System.Drawing.Size(571, 269)
        Me.rtbSobreTelnet.TabIndex = 4
        Me.rtbSobreTelnet.Text = ""
        Me.rtbSobreTelnet.Visible = False
        '
        'chkTelnet
        '
        Me.chkTelnet.AutoSize = True
        Me.chkTelnet.BackColor = System.Drawing.Color.White
        Me.chkTelnet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkTelnet.Location = New System.Drawing.Point(16, 21)
        Me.chkTelnet.Name = "chkTelnet"
        Me.chkTelnet.Size = New System.Drawing.Size(94, 17)
        Me.chkTelnet.TabIndex = 0
        Me.chkTelnet.Tag = "10036"
        Me.chkTelnet.Text = "Habilitar Telnet"
        Me.chkTelnet.UseVisualStyleBackColor = False
        '
        'lblPortaTelnet
        '
        Me.lblPortaTelnet.AutoSize = True
        Me.lblPortaTelnet.BackColor = System.Drawing.Color.White
        Me.lblPortaTelnet.Location = New System.Drawing.Point(16, 44)
        Me.lblPortaTelnet.Name = "lblPortaTelnet"
        Me.lblPortaTelnet.Size = New System.Drawing.Size(67, 13)
        Me.lblPortaTelnet.TabIndex = 0
        Me.lblPortaTelnet.Tag = "10035"
        Me.lblPortaTelnet.Text = "Portal Telnet"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "10037"
        Me.Label1.Text = "Parâmetros Telnet"
        '
        'txtTipo
        '
        Me.txtTipo.Location = New System.Drawing.Point(136, 712)
        Me.txtTipo.Name = "txtTipo"
        Me.txtTipo.Size = New System.Drawing.Size(81, 20)
        Me.txtTipo.TabIndex = 31
        '
        'txtGrupo
        '
        Me.txtGrupo.Location = New System.Drawing.Point(50, 712)
        Me.txtGrupo.Name = "txtGrupo"
        Me.txtGrupo.Size = New System.Drawing.Size(80, 20)
        Me.txtGrupo.TabIndex = 30
        '
        'LabelLinkRegistro
        '
        Me.LabelLinkRegistro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLinkRegistro.AutoSize = True
        Me.LabelLinkRegistro.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LabelLinkRegistro.LinkColor = System.Drawing.Color.RoyalBlue
        Me.LabelLinkRegistro.Location = New System.Drawing.Point(131, 355)
        Me.LabelLinkRegistro.Name = "LabelLinkRegistro"
        Me.LabelLinkRegistro.Size = New System.Drawing.Size(362, 13)
        Me.LabelLinkRegistro.TabIndex = 17
        Me.LabelLinkRegistro.TabStop = True
        Me.LabelLinkRegistro.Tag = "10043"
        Me.LabelLinkRegistro.Text = "Registre-se para a versão PRO e tenha acesso a todas as funcionalidades."
        '
        'lblNoSelecionado
        '
        Me.lblNoSelecionado.AutoSize = True
        Me.lblNoSelecionado.Location = New System.Drawing.Point(571, 711)
        Me.lblNoSelecionado.Name = "lblNoSelecionado"
        Me.lblNoSelecionado.Size = New System.Drawing.Size(13, 13)
        Me.lblNoSelecionado.TabIndex = 29
        Me.lblNoSelecionado.Text = "0"
        Me.lblNoSelecionado.Visible = False
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(3, 350)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10019"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'lblLargura
        '
        Me.lblLargura.AutoSize = True
        Me.lblLargura.Location = New System.Drawing.Point(493, 711)
        Me.lblLargura.Name = "lblLargura"
        Me.lblLargura.Size = New System.Drawing.Size(13, 13)
        Me.lblLargura.TabIndex = 26
        Me.lblLargura.Text = "0"
        Me.lblLargura.Visible = False
        '
        'lblAltura
        '
        Me.lblAltura.AutoSize = True
        Me.lblAltura.Location = New System.Drawing.Point(544, 711)
        Me.lblAltura.Name = "lblAltura"
        Me.lblAltura.Size = New System.Drawing.Size(13, 13)
        Me.lblAltura.TabIndex = 25
        Me.lblAltura.Text = "0"
        Me.lblAltura.Visible = False
        '
        'chkSalvar
        '
        Me.chkSalvar.AutoSize = True
        Me.chkSalvar.Location = New System.Drawing.Point(285, 711)
        Me.chkSalvar.Name = "chkSalvar"
        Me.chkSalvar.Size = New System.Drawing.Size(90, 17)
        Me.chkSalvar.TabIndex = 27
        Me.chkSalvar.Text = "Salvar Senha"
        Me.chkSalvar.UseVisualStyleBackColor = True
        Me.chkSalvar.Visible = False
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(260, 715)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 21
        Me.lblCodigo.Text = "0"
        '
        'chkConectar
        '
        Me.chkConectar.AutoSize = True
        Me.chkConectar.Location = New System.Drawing.Point(382, 711)
        Me.chkConectar.Name = "chkConectar"
        Me.chkConectar.Size = New System.Drawing.Size(94, 17)
        Me.chkConectar.TabIndex = 28
        Me.chkConectar.Tag = "10004"
        Me.chkConectar.Text = "Auto Conectar"
        Me.chkConectar.UseVisualStyleBackColor = True
        Me.chkConectar.Visible = False
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(223, 715)
        Me.lblAcao.Name = "lblAcao"
        Me.lblAcao.Size = New System.Drawing.Size(31, 13)
        Me.lblAcao.TabIndex = 20
        Me.lblAcao.Text = "novo"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnExcluir)
        Me.Panel2.Controls.Add(Me.btnSalvar)
        Me.Panel2.Controls.Add(Me.BtnFavoritos)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(626, 34)
        Me.Panel2.TabIndex = 2
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(593, 3)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(24, 24)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnFavoritos.TabIndex = 31
        Me.BtnFavoritos.TabStop = False
        Me.BtnFavoritos.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(625, 1)
        Me.Panel7.TabIndex = 5
        '
        'Timer1
        '
        Me.Timer1.Interval = 150
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = ""
        '
        'btnExcluir
        '
        Me.btnExcluir.BackColor = System.Drawing.Color.Transparent
        Me.btnExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExcluir.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExcluir.FlatAppearance.BorderSize = 0
        Me.btnExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcluir.Image = My.Resources.Resources.excluir24x24
        Me.btnExcluir.Location = New System.Drawing.Point(31, 0)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.Size = New System.Drawing.Size(30, 33)
        Me.btnExcluir.TabIndex = 11
        Me.btnExcluir.TabStop = False
        Me.btnExcluir.Tag = "T1002"
        Me.btnExcluir.UseVisualStyleBackColor = False
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.Color.Transparent
        Me.btnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSalvar.FlatAppearance.BorderSize = 0
        Me.btnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalvar.Image = My.Resources.Resources.salvar24x24
        Me.btnSalvar.Location = New System.Drawing.Point(1, 0)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.btnSalvar.TabIndex = 10
        Me.btnSalvar.TabStop = False
        Me.btnSalvar.Tag = "T1001"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'txtSenha
        '
        Me.txtSenha.ExibirImagem = False
        Me.txtSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.txtSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.txtSenha.Location = New System.Drawing.Point(19, 118)
        Me.txtSenha.LostFocusColor = System.Drawing.Color.White
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.Size = New System.Drawing.Size(233, 20)
        Me.txtSenha.TabIndex = 5
        Me.txtSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.txtSenha.TextoVazioDescricao = ""
        Me.txtSenha.UseSystemPasswordChar = True
        '
        'FrmComputadores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(628, 375)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmComputadores"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Computadores"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.MetroControleTab.ResumeLayout(False)
        Me.MetroTabPage1.ResumeLayout(False)
        Me.MetroTabPage1.PerformLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnPegaIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnListaComputadores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PicAutentica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MetroTabPage2.ResumeLayout(False)
        Me.MetroTabPage2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nLargura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nAltura, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MetroTabPage3.ResumeLayout(False)
        Me.MetroTabPage3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.PicAudio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MetroTabPage4.ResumeLayout(False)
        Me.MetroTabPage4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblErro As System.Windows.Forms.Label
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents lblAcao As System.Windows.Forms.Label
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents PicValidacao As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblBits As System.Windows.Forms.Label
    Friend WithEvents chkAreaTrabalho As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents nLargura As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbCustomizado As System.Windows.Forms.RadioButton
    Friend WithEvents lblTelaLargura As System.Windows.Forms.Label
    Friend WithEvents nAltura As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTelaAltura As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPixel As System.Windows.Forms.Label
    Friend WithEvents chkFullRDP As System.Windows.Forms.CheckBox
    Friend WithEvents rbTelaCheia As System.Windows.Forms.RadioButton
    Friend WithEvents lblTocarAudio As System.Windows.Forms.Label
    Friend WithEvents chkSmartCards As System.Windows.Forms.CheckBox
    Friend WithEvents chkPortas As System.Windows.Forms.CheckBox
    Friend WithEvents chkDispositivos As System.Windows.Forms.CheckBox
    Friend WithEvents chkDiscos As System.Windows.Forms.CheckBox
    Friend WithEvents chkImpressoras As System.Windows.Forms.CheckBox
    Friend WithEvents chkAreaTransferencia As System.Windows.Forms.CheckBox
    Friend WithEvents btnPegaIP As System.Windows.Forms.PictureBox
    Friend WithEvents btnListaComputadores As System.Windows.Forms.PictureBox
    Friend WithEvents chkSalvar As System.Windows.Forms.CheckBox
    Friend WithEvents chkConectar As System.Windows.Forms.CheckBox
    Friend WithEvents lblLargura As System.Windows.Forms.Label
    Friend WithEvents lblAltura As System.Windows.Forms.Label
    Friend WithEvents PicAutentica As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmbAutentica As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cmbAudio As System.Windows.Forms.ComboBox
    Friend WithEvents PicAudio As System.Windows.Forms.PictureBox
    Friend WithEvents lblAvisoCaps As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents MyToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPortaTelnet As System.Windows.Forms.Label
    Friend WithEvents btnExcluir As BorderlessFlatButton
    Friend WithEvents btnSalvar As BorderlessFlatButton
    Friend WithEvents chkTelnet As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rtbSobreTelnet As System.Windows.Forms.RichTextBox
    Friend WithEvents txtDominio As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalizacao As System.Windows.Forms.TextBox
    Friend WithEvents txtDescricao As System.Windows.Forms.TextBox
    Friend WithEvents txtLinhaTelnet As System.Windows.Forms.TextBox
    Friend WithEvents txtPortaTelnet As System.Windows.Forms.TextBox
    Friend WithEvents lblNoSelecionado As System.Windows.Forms.Label
    Friend WithEvents chkRedimensionar As System.Windows.Forms.CheckBox
    Friend WithEvents LabelLinkRegistro As System.Windows.Forms.LinkLabel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents txtImagem As System.Windows.Forms.TextBox
    Friend WithEvents picImagem As System.Windows.Forms.PictureBox
    Friend WithEvents MetroControleTab As MetroFramework.Controls.MetroTabControl
    Friend WithEvents MetroTabPage1 As MetroFramework.Controls.MetroTabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPorta As System.Windows.Forms.TextBox
    Friend WithEvents txtDisplay As System.Windows.Forms.TextBox
    Friend WithEvents txtServidor As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MetroTabPage2 As MetroFramework.Controls.MetroTabPage
    Friend WithEvents MetroTabPage3 As MetroFramework.Controls.MetroTabPage
    Friend WithEvents MetroTabPage4 As MetroFramework.Controls.MetroTabPage
    Friend WithEvents txtTipo As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo As System.Windows.Forms.TextBox
    Friend WithEvents txtCor As System.Windows.Forms.TextBox
    Friend WithEvents rb1920x1200 As System.Windows.Forms.RadioButton
    Friend WithEvents rb1366x768 As System.Windows.Forms.RadioButton
    Friend WithEvents rb1024x768 As System.Windows.Forms.RadioButton
    Friend WithEvents rb1600x1200 As System.Windows.Forms.RadioButton
    Friend WithEvents rb1280x1024 As System.Windows.Forms.RadioButton
    Friend WithEvents rb800x600 As System.Windows.Forms.RadioButton
    Friend WithEvents MetroTrackBar1 As MetroFramework.Controls.MetroTrackBar
    Friend WithEvents MetroTrackBar2 As MetroFramework.Controls.MetroTrackBar
    Friend WithEvents BtnFavoritos As System.Windows.Forms.PictureBox
    Friend WithEvents BtnRepete As System.Windows.Forms.PictureBox
    Friend WithEvents txtSenha As TextBoxSenha
End Class
