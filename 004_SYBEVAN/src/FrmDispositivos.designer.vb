<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDispositivos
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDispositivos))
        Me.lblErro = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PicValidacao = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.btnExcluir = New SYBEVAN.BorderlessFlatButton()
        Me.btnSalvar = New SYBEVAN.BorderlessFlatButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnRepete = New System.Windows.Forms.PictureBox()
        Me.txtTipo = New System.Windows.Forms.TextBox()
        Me.txtGrupo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtImagem = New System.Windows.Forms.TextBox()
        Me.lblNoSelecionado = New System.Windows.Forms.Label()
        Me.picImagem = New System.Windows.Forms.PictureBox()
        Me.txtLocalizacao = New System.Windows.Forms.TextBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.txtEndereco = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PainelFundo = New System.Windows.Forms.Panel()
        Me.btnSelecionar = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListaImagens16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListaImagens24x24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListaImagens64x64 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelFundo.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.ForeColor = System.Drawing.Color.Maroon
        Me.lblErro.Location = New System.Drawing.Point(31, 93)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(0, 13)
        Me.lblErro.TabIndex = 22
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(471, 618)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 21
        Me.lblCodigo.Text = "0"
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(405, 618)
        Me.lblAcao.Name = "lblAcao"
        Me.lblAcao.Size = New System.Drawing.Size(31, 13)
        Me.lblAcao.TabIndex = 20
        Me.lblAcao.Text = "novo"
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(3, 233)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(670, 1)
        Me.Panel7.TabIndex = 5
        '
        'Timer1
        '
        '
        'PicValidacao
        '
        Me.PicValidacao.Location = New System.Drawing.Point(191, 67)
        Me.PicValidacao.Name = "PicValidacao"
        Me.PicValidacao.Size = New System.Drawing.Size(16, 16)
        Me.PicValidacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicValidacao.TabIndex = 6
        Me.PicValidacao.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BtnFavoritos)
        Me.Panel2.Controls.Add(Me.btnExcluir)
        Me.Panel2.Controls.Add(Me.btnSalvar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(671, 34)
        Me.Panel2.TabIndex = 5
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(644, 3)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(24, 24)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnFavoritos.TabIndex = 33
        Me.BtnFavoritos.TabStop = False
        Me.BtnFavoritos.Visible = False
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
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.BtnRepete)
        Me.Panel1.Controls.Add(Me.txtTipo)
        Me.Panel1.Controls.Add(Me.txtGrupo)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtImagem)
        Me.Panel1.Controls.Add(Me.lblNoSelecionado)
        Me.Panel1.Controls.Add(Me.PicValidacao)
        Me.Panel1.Controls.Add(Me.lblErro)
        Me.Panel1.Controls.Add(Me.picImagem)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.txtLocalizacao)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.txtNome)
        Me.Panel1.Controls.Add(Me.txtDescricao)
        Me.Panel1.Controls.Add(Me.txtEndereco)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.PainelFundo)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(671, 257)
        Me.Panel1.TabIndex = 2
        '
        'BtnRepete
        '
        Me.BtnRepete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRepete.Image = My.Resources.Resources.repete16x16
        Me.BtnRepete.Location = New System.Drawing.Point(213, 67)
        Me.BtnRepete.Name = "BtnRepete"
        Me.BtnRepete.Size = New System.Drawing.Size(16, 16)
        Me.BtnRepete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnRepete.TabIndex = 111
        Me.BtnRepete.TabStop = False
        Me.BtnRepete.Tag = "T1003"
        Me.ToolTip1.SetToolTip(Me.BtnRepete, "Repete")
        '
        'txtTipo
        '
        Me.txtTipo.Location = New System.Drawing.Point(254, 460)
        Me.txtTipo.Name = "txtTipo"
        Me.txtTipo.Size = New System.Drawing.Size(100, 20)
        Me.txtTipo.TabIndex = 110
        '
        'txtGrupo
        '
        Me.txtGrupo.Location = New System.Drawing.Point(148, 460)
        Me.txtGrupo.Name = "txtGrupo"
        Me.txtGrupo.Size = New System.Drawing.Size(100, 20)
        Me.txtGrupo.TabIndex = 110
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(436, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 109
        Me.Label3.Tag = "10004"
        Me.Label3.Text = "Localização"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(229, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 109
        Me.Label2.Tag = "10003"
        Me.Label2.Text = "Nome"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(31, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 109
        Me.Label5.Tag = "10009"
        Me.Label5.Text = "Imagem"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 109
        Me.Label4.Tag = "10005"
        Me.Label4.Text = "Descrição"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(22, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 109
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "Endereço"
        '
        'txtImagem
        '
        Me.txtImagem.Location = New System.Drawing.Point(322, 259)
        Me.txtImagem.Name = "txtImagem"
        Me.txtImagem.Size = New System.Drawing.Size(211, 20)
        Me.txtImagem.TabIndex = 24
        Me.txtImagem.Visible = False
        '
        'lblNoSelecionado
        '
        Me.lblNoSelecionado.AutoSize = True
        Me.lblNoSelecionado.Location = New System.Drawing.Point(760, 584)
        Me.lblNoSelecionado.Name = "lblNoSelecionado"
        Me.lblNoSelecionado.Size = New System.Drawing.Size(13, 13)
        Me.lblNoSelecionado.TabIndex = 107
        Me.lblNoSelecionado.Text = "0"
        Me.lblNoSelecionado.Visible = False
        '
        'picImagem
        '
        Me.picImagem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picImagem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picImagem.Location = New System.Drawing.Point(605, 179)
        Me.picImagem.Name = "picImagem"
        Me.picImagem.Padding = New System.Windows.Forms.Padding(3)
        Me.picImagem.Size = New System.Drawing.Size(51, 47)
        Me.picImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picImagem.TabIndex = 23
        Me.picImagem.TabStop = False
        '
        'txtLocalizacao
        '
        Me.txtLocalizacao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLocalizacao.Location = New System.Drawing.Point(439, 65)
        Me.txtLocalizacao.Name = "txtLocalizacao"
        Me.txtLocalizacao.Size = New System.Drawing.Size(216, 20)
        Me.txtLocalizacao.TabIndex = 2
        '
        'txtNome
        '
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNome.Location = New System.Drawing.Point(232, 65)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(199, 20)
        Me.txtNome.TabIndex = 1
        '
        'txtDescricao
        '
        Me.txtDescricao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescricao.Location = New System.Drawing.Point(22, 124)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(633, 20)
        Me.txtDescricao.TabIndex = 3
        '
        'txtEndereco
        '
        Me.txtEndereco.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndereco.Location = New System.Drawing.Point(22, 65)
        Me.txtEndereco.Name = "txtEndereco"
        Me.txtEndereco.Size = New System.Drawing.Size(188, 20)
        Me.txtEndereco.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.AutoScroll = True
        Me.Panel3.Location = New System.Drawing.Point(22, 179)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(577, 47)
        Me.Panel3.TabIndex = 24
        '
        'PainelFundo
        '
        Me.PainelFundo.BackColor = System.Drawing.Color.Transparent
        Me.PainelFundo.Controls.Add(Me.btnSelecionar)
        Me.PainelFundo.Controls.Add(Me.PictureBox1)
        Me.PainelFundo.Controls.Add(Me.ListView1)
        Me.PainelFundo.Location = New System.Drawing.Point(70, 285)
        Me.PainelFundo.Name = "PainelFundo"
        Me.PainelFundo.Size = New System.Drawing.Size(575, 141)
        Me.PainelFundo.TabIndex = 108
        '
        'btnSelecionar
        '
        Me.btnSelecionar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelecionar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnSelecionar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSelecionar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSelecionar.FlatAppearance.BorderSize = 0
        Me.btnSelecionar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnSelecionar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSelecionar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelecionar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelecionar.ForeColor = System.Drawing.Color.White
        Me.btnSelecionar.Location = New System.Drawing.Point(-161, 14)
        Me.btnSelecionar.Name = "btnSelecionar"
        Me.btnSelecionar.Size = New System.Drawing.Size(68, 26)
        Me.btnSelecionar.TabIndex = 3
        Me.btnSelecionar.Tag = "10010"
        Me.btnSelecionar.Text = "Selecionar"
        Me.btnSelecionar.UseVisualStyleBackColor = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(162, 14)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(41, 31)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.LargeImageList = Me.ImageList1
        Me.ListView1.Location = New System.Drawing.Point(146, 16)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(10, 27)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "bancos64x64.png")
        Me.ImageList1.Images.SetKeyName(1, "globo64x64.png")
        Me.ImageList1.Images.SetKeyName(2, "pessoas64x64.png")
        Me.ImageList1.Images.SetKeyName(3, "prompt64x64.png")
        Me.ImageList1.Images.SetKeyName(4, "servidores64x64.png")
        Me.ImageList1.Images.SetKeyName(5, "sinal64x64.png")
        Me.ImageList1.Images.SetKeyName(6, "windows64x64.png")
        Me.ImageList1.Images.SetKeyName(7, "armazenamento.png")
        Me.ImageList1.Images.SetKeyName(8, "conexoes.png")
        Me.ImageList1.Images.SetKeyName(9, "conexoesrede.png")
        Me.ImageList1.Images.SetKeyName(10, "monitores.png")
        Me.ImageList1.Images.SetKeyName(11, "notebook.png")
        Me.ImageList1.Images.SetKeyName(12, "servidores.png")
        Me.ImageList1.Images.SetKeyName(13, "accesspoint64x64.png")
        Me.ImageList1.Images.SetKeyName(14, "network-wireless-router64x64.png")
        Me.ImageList1.Images.SetKeyName(15, "roteador64x64.png")
        Me.ImageList1.Images.SetKeyName(16, "roteadorpe64x64.png")
        Me.ImageList1.Images.SetKeyName(17, "roteadorwifi64x64.png")
        Me.ImageList1.Images.SetKeyName(18, "usb_wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(19, "device64x64.png")
        Me.ImageList1.Images.SetKeyName(20, "linux64x64.png")
        Me.ImageList1.Images.SetKeyName(21, "mac64x64.png")
        Me.ImageList1.Images.SetKeyName(22, "modem64x64.png")
        Me.ImageList1.Images.SetKeyName(23, "network-wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(24, "pabx64x64.png")
        Me.ImageList1.Images.SetKeyName(25, "wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(26, "webcam64x64.png")
        Me.ImageList1.Images.SetKeyName(27, "amazon64x64.png")
        Me.ImageList1.Images.SetKeyName(28, "dropbox.png")
        Me.ImageList1.Images.SetKeyName(29, "googledrive.png")
        Me.ImageList1.Images.SetKeyName(30, "onedrive.png")
        Me.ImageList1.Images.SetKeyName(31, "chrome64x64.png")
        Me.ImageList1.Images.SetKeyName(32, "email64x64.png")
        Me.ImageList1.Images.SetKeyName(33, "firefox64x64.png")
        Me.ImageList1.Images.SetKeyName(34, "gmail64x64.png")
        Me.ImageList1.Images.SetKeyName(35, "iexplorer64x64.png")
        Me.ImageList1.Images.SetKeyName(36, "opera64x64.png")
        Me.ImageList1.Images.SetKeyName(37, "safari64x64.png")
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
        Me.ListaImagens24x24.Images.SetKeyName(34, "totvs24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(35, "java24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(36, "ibm24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(37, "hp24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(38, "cisco24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(39, "dell24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(40, "erpsap24x24.png")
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
        Me.ListaImagens64x64.Images.SetKeyName(34, "totvs64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(35, "java64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(36, "ibm64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(37, "hp64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(38, "cisco64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(39, "dell64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(40, "erpsap64x64.png")
        '
        'FrmDispositivos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(673, 259)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmDispositivos"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Dispositivos"
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelFundo.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblErro As System.Windows.Forms.Label
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents lblAcao As System.Windows.Forms.Label
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PicValidacao As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents picImagem As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnExcluir As SYBEVAN.BorderlessFlatButton
    Friend WithEvents btnSalvar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents txtLocalizacao As System.Windows.Forms.TextBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents txtDescricao As System.Windows.Forms.TextBox
    Friend WithEvents txtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents lblNoSelecionado As System.Windows.Forms.Label
    Friend WithEvents PainelFundo As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnSelecionar As System.Windows.Forms.Button
    Friend WithEvents txtImagem As System.Windows.Forms.TextBox
    Friend WithEvents ListaImagens16x16 As System.Windows.Forms.ImageList
    Friend WithEvents ListaImagens24x24 As System.Windows.Forms.ImageList
    Friend WithEvents ListaImagens64x64 As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTipo As System.Windows.Forms.TextBox
    Friend WithEvents txtGrupo As System.Windows.Forms.TextBox
    Friend WithEvents BtnFavoritos As System.Windows.Forms.PictureBox
    Friend WithEvents BtnRepete As System.Windows.Forms.PictureBox
End Class
