<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWizard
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
    'Pode ser modificado no Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWizard))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblNoSelecionado = New System.Windows.Forms.Label()
        Me.btnAvancar2 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblNomeGrupo = New System.Windows.Forms.Label()
        Me.LabelLinkRegistro = New System.Windows.Forms.LinkLabel()
        Me.lblGrupo = New System.Windows.Forms.Label()
        Me.rbConexao3 = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.picProcurar = New System.Windows.Forms.PictureBox()
        Me.btnListaComputadores = New System.Windows.Forms.PictureBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.lblSufixo = New System.Windows.Forms.Label()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.lblDominio = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnProcurar = New System.Windows.Forms.Button()
        Me.lblArquivo = New System.Windows.Forms.Label()
        Me.rbConexao1 = New System.Windows.Forms.RadioButton()
        Me.rbConexao2 = New System.Windows.Forms.RadioButton()
        Me.lblErro = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnAvancar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MyToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.picProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnListaComputadores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnAvancar2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.lblErro)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(626, 373)
        Me.Panel1.TabIndex = 1
        '
        'lblNoSelecionado
        '
        Me.lblNoSelecionado.AutoSize = True
        Me.lblNoSelecionado.Location = New System.Drawing.Point(395, 315)
        Me.lblNoSelecionado.Name = "lblNoSelecionado"
        Me.lblNoSelecionado.Size = New System.Drawing.Size(13, 13)
        Me.lblNoSelecionado.TabIndex = 24
        Me.lblNoSelecionado.Text = "0"
        Me.lblNoSelecionado.Visible = False
        '
        'btnAvancar2
        '
        Me.btnAvancar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAvancar2.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnAvancar2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvancar2.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnAvancar2.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnAvancar2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnAvancar2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnAvancar2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAvancar2.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnAvancar2.ForeColor = System.Drawing.Color.White
        Me.btnAvancar2.Location = New System.Drawing.Point(527, 342)
        Me.btnAvancar2.Name = "btnAvancar2"
        Me.btnAvancar2.Size = New System.Drawing.Size(73, 24)
        Me.btnAvancar2.TabIndex = 15
        Me.btnAvancar2.Tag = "10010"
        Me.btnAvancar2.Text = "Avançar"
        Me.btnAvancar2.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.lblNoSelecionado)
        Me.Panel3.Controls.Add(Me.lblNomeGrupo)
        Me.Panel3.Controls.Add(Me.LabelLinkRegistro)
        Me.Panel3.Controls.Add(Me.lblGrupo)
        Me.Panel3.Controls.Add(Me.rbConexao3)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.Panel5)
        Me.Panel3.Controls.Add(Me.rbConexao1)
        Me.Panel3.Controls.Add(Me.rbConexao2)
        Me.Panel3.Location = New System.Drawing.Point(5, 38)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(617, 332)
        Me.Panel3.TabIndex = 23
        '
        'lblNomeGrupo
        '
        Me.lblNomeGrupo.AutoSize = True
        Me.lblNomeGrupo.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblNomeGrupo.Location = New System.Drawing.Point(447, 5)
        Me.lblNomeGrupo.Name = "lblNomeGrupo"
        Me.lblNomeGrupo.Size = New System.Drawing.Size(39, 13)
        Me.lblNomeGrupo.TabIndex = 17
        Me.lblNomeGrupo.Text = "Grupo:"
        '
        'LabelLinkRegistro
        '
        Me.LabelLinkRegistro.AutoSize = True
        Me.LabelLinkRegistro.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LabelLinkRegistro.LinkColor = System.Drawing.Color.RoyalBlue
        Me.LabelLinkRegistro.Location = New System.Drawing.Point(3, 315)
        Me.LabelLinkRegistro.Name = "LabelLinkRegistro"
        Me.LabelLinkRegistro.Size = New System.Drawing.Size(362, 13)
        Me.LabelLinkRegistro.TabIndex = 16
        Me.LabelLinkRegistro.TabStop = True
        Me.LabelLinkRegistro.Text = "Registre-se para a versão PRO e tenha acesso a todas as funcionalidades."
        '
        'lblGrupo
        '
        Me.lblGrupo.AutoSize = True
        Me.lblGrupo.Location = New System.Drawing.Point(408, 5)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(0, 13)
        Me.lblGrupo.TabIndex = 12
        Me.lblGrupo.Visible = False
        '
        'rbConexao3
        '
        Me.rbConexao3.AutoSize = True
        Me.rbConexao3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbConexao3.Location = New System.Drawing.Point(15, 110)
        Me.rbConexao3.Name = "rbConexao3"
        Me.rbConexao3.Size = New System.Drawing.Size(155, 17)
        Me.rbConexao3.TabIndex = 2
        Me.rbConexao3.Tag = "10004"
        Me.rbConexao3.Text = "Importar de Active Directory"
        Me.rbConexao3.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel4.Controls.Add(Me.picProcurar)
        Me.Panel4.Controls.Add(Me.btnListaComputadores)
        Me.Panel4.Controls.Add(Me.ListBox1)
        Me.Panel4.Controls.Add(Me.ListView1)
        Me.Panel4.Controls.Add(Me.TextBox3)
        Me.Panel4.Controls.Add(Me.lblSufixo)
        Me.Panel4.Controls.Add(Me.btnFiltrar)
        Me.Panel4.Controls.Add(Me.TextBox2)
        Me.Panel4.Controls.Add(Me.lblDominio)
        Me.Panel4.Location = New System.Drawing.Point(29, 131)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(568, 167)
        Me.Panel4.TabIndex = 11
        '
        'picProcurar
        '
        Me.picProcurar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picProcurar.BackColor = System.Drawing.Color.Transparent
        Me.picProcurar.BackgroundImage = Global.SYBEVAN.My.Resources.Resources.lupa
        Me.picProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picProcurar.Location = New System.Drawing.Point(455, 11)
        Me.picProcurar.Name = "picProcurar"
        Me.picProcurar.Size = New System.Drawing.Size(16, 16)
        Me.picProcurar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picProcurar.TabIndex = 13
        Me.picProcurar.TabStop = False
        Me.picProcurar.Tag = "P1002"
        '
        'btnListaComputadores
        '
        Me.btnListaComputadores.BackColor = System.Drawing.Color.White
        Me.btnListaComputadores.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnListaComputadores.Image = Global.SYBEVAN.My.Resources.Resources.host
        Me.btnListaComputadores.Location = New System.Drawing.Point(214, 11)
        Me.btnListaComputadores.Name = "btnListaComputadores"
        Me.btnListaComputadores.Size = New System.Drawing.Size(16, 16)
        Me.btnListaComputadores.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnListaComputadores.TabIndex = 12
        Me.btnListaComputadores.TabStop = False
        Me.btnListaComputadores.Tag = "P1001"
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(11, 37)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(222, 108)
        Me.ListBox1.TabIndex = 3
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(241, 37)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(313, 108)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(340, 9)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(133, 20)
        Me.TextBox3.TabIndex = 1
        '
        'lblSufixo
        '
        Me.lblSufixo.AutoSize = True
        Me.lblSufixo.Location = New System.Drawing.Point(238, 13)
        Me.lblSufixo.Name = "lblSufixo"
        Me.lblSufixo.Size = New System.Drawing.Size(96, 13)
        Me.lblSufixo.TabIndex = 3
        Me.lblSufixo.Tag = "10009"
        Me.lblSufixo.Text = "Sufixo Computador"
        '
        'btnFiltrar
        '
        Me.btnFiltrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFiltrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnFiltrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFiltrar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnFiltrar.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnFiltrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnFiltrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnFiltrar.ForeColor = System.Drawing.Color.White
        Me.btnFiltrar.Location = New System.Drawing.Point(479, 7)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(73, 24)
        Me.btnFiltrar.TabIndex = 2
        Me.btnFiltrar.Tag = "10005"
        Me.btnFiltrar.Text = "Filtrar"
        Me.btnFiltrar.UseVisualStyleBackColor = False
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(65, 9)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(168, 20)
        Me.TextBox2.TabIndex = 0
        '
        'lblDominio
        '
        Me.lblDominio.AutoSize = True
        Me.lblDominio.Location = New System.Drawing.Point(10, 13)
        Me.lblDominio.Name = "lblDominio"
        Me.lblDominio.Size = New System.Drawing.Size(48, 13)
        Me.lblDominio.TabIndex = 0
        Me.lblDominio.Tag = "10008"
        Me.lblDominio.Text = "Dominio:"
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel5.Controls.Add(Me.TextBox1)
        Me.Panel5.Controls.Add(Me.btnProcurar)
        Me.Panel5.Controls.Add(Me.lblArquivo)
        Me.Panel5.Location = New System.Drawing.Point(29, 50)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(568, 47)
        Me.Panel5.TabIndex = 10
        Me.Panel5.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(58, 12)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(419, 20)
        Me.TextBox1.TabIndex = 0
        '
        'btnProcurar
        '
        Me.btnProcurar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcurar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProcurar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnProcurar.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnProcurar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnProcurar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnProcurar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnProcurar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnProcurar.ForeColor = System.Drawing.Color.White
        Me.btnProcurar.Location = New System.Drawing.Point(482, 10)
        Me.btnProcurar.Name = "btnProcurar"
        Me.btnProcurar.Size = New System.Drawing.Size(73, 24)
        Me.btnProcurar.TabIndex = 1
        Me.btnProcurar.Tag = "10006"
        Me.btnProcurar.Text = "Procurar"
        Me.btnProcurar.UseVisualStyleBackColor = False
        '
        'lblArquivo
        '
        Me.lblArquivo.AutoSize = True
        Me.lblArquivo.Location = New System.Drawing.Point(9, 16)
        Me.lblArquivo.Name = "lblArquivo"
        Me.lblArquivo.Size = New System.Drawing.Size(43, 13)
        Me.lblArquivo.TabIndex = 7
        Me.lblArquivo.Tag = "10007"
        Me.lblArquivo.Text = "Arquivo"
        '
        'rbConexao1
        '
        Me.rbConexao1.AutoSize = True
        Me.rbConexao1.Checked = True
        Me.rbConexao1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbConexao1.Location = New System.Drawing.Point(15, 3)
        Me.rbConexao1.Name = "rbConexao1"
        Me.rbConexao1.Size = New System.Drawing.Size(196, 17)
        Me.rbConexao1.TabIndex = 0
        Me.rbConexao1.TabStop = True
        Me.rbConexao1.Tag = "10002"
        Me.rbConexao1.Text = "&Entre com o nome da nova conexão"
        Me.rbConexao1.UseVisualStyleBackColor = True
        '
        'rbConexao2
        '
        Me.rbConexao2.AutoSize = True
        Me.rbConexao2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbConexao2.Location = New System.Drawing.Point(15, 26)
        Me.rbConexao2.Name = "rbConexao2"
        Me.rbConexao2.Size = New System.Drawing.Size(348, 17)
        Me.rbConexao2.TabIndex = 1
        Me.rbConexao2.Tag = "10003"
        Me.rbConexao2.Text = "Selecione um arquivo (*.csv)  para criar novas conexões simultâneas"
        Me.rbConexao2.UseVisualStyleBackColor = True
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.ForeColor = System.Drawing.Color.Red
        Me.lblErro.Location = New System.Drawing.Point(31, 102)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(0, 13)
        Me.lblErro.TabIndex = 22
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(194, 162)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 21
        Me.lblCodigo.Text = "0"
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(128, 162)
        Me.lblAcao.Name = "lblAcao"
        Me.lblAcao.Size = New System.Drawing.Size(31, 13)
        Me.lblAcao.TabIndex = 20
        Me.lblAcao.Text = "novo"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnAvancar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(626, 34)
        Me.Panel2.TabIndex = 2
        '
        'btnAvancar
        '
        Me.btnAvancar.BackColor = System.Drawing.Color.Transparent
        Me.btnAvancar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAvancar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnAvancar.FlatAppearance.BorderSize = 0
        Me.btnAvancar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAvancar.Image = Global.SYBEVAN.My.Resources.Resources.exportar24x24
        Me.btnAvancar.Location = New System.Drawing.Point(1, 0)
        Me.btnAvancar.Name = "btnAvancar"
        Me.btnAvancar.Size = New System.Drawing.Size(30, 33)
        Me.btnAvancar.TabIndex = 9
        Me.btnAvancar.TabStop = False
        Me.btnAvancar.Tag = "T1001"
        Me.btnAvancar.UseVisualStyleBackColor = False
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
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.csv"
        Me.OpenFileDialog1.Filter = "Arquivos Texto (*.csv)|*.csv"
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.Title = "Selecione o arquivo"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "computador.png")
        '
        'FrmWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(628, 375)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmWizard"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.picProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnListaComputadores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents rbConexao3 As RadioButton
    Friend WithEvents Panel4 As Panel
    Friend WithEvents picProcurar As PictureBox
    Friend WithEvents btnListaComputadores As PictureBox
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents ListView1 As ListView
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents lblSufixo As Label
    Friend WithEvents btnFiltrar As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents lblDominio As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents btnProcurar As Button
    Friend WithEvents lblArquivo As Label
    Friend WithEvents rbConexao1 As RadioButton
    Friend WithEvents rbConexao2 As RadioButton
    Friend WithEvents lblErro As Label
    Friend WithEvents lblCodigo As Label
    Friend WithEvents lblAcao As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MyToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblGrupo As System.Windows.Forms.Label
    Friend WithEvents btnAvancar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents btnAvancar2 As System.Windows.Forms.Button
    Friend WithEvents lblNoSelecionado As Label
    Friend WithEvents LabelLinkRegistro As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNomeGrupo As Label
End Class
