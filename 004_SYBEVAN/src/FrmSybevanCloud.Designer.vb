<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSybevanCloud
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
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Pastas", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Arquivos", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSybevanCloud))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnInicio = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCriarPasta = New System.Windows.Forms.ToolStripButton()
        Me.MnuTransferencia = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Barra2 = New BarraProgresso()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Barra1 = New BarraProgresso()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.LblAvailableQuota = New System.Windows.Forms.Label()
        Me.LblUsedQuota = New System.Windows.Forms.Label()
        Me.LblTotalQuota = New System.Windows.Forms.Label()
        Me.LblVersaoBeta = New System.Windows.Forms.Label()
        Me.BtnDesconectar = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnHome = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnCriarPasta = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTransferir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExcluirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenomearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnVoltar = New System.Windows.Forms.ToolStripButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblPastaAtual = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblTamanhoAtual = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblAguarde = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblPathPosicionado = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Arquivo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Extensao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Data = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tamanho = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WebLink = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Origem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Menus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CriarPastaAquiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransferenciaDeArquivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnMostrarOrigem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMoverPara = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRenomear = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRemover = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVisualizarIconesGrandes = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarIconesPequenos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarLista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarDetalhes = New System.Windows.Forms.ToolStripMenuItem()
        Me.Icones_48x48 = New System.Windows.Forms.ImageList(Me.components)
        Me.Icones_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.PainelBusca = New System.Windows.Forms.Panel()
        Me.BtnProcurar = New System.Windows.Forms.PictureBox()
        Me.TxtPesquisar = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowser1 = New WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Menus.SuspendLayout()
        Me.PainelBusca.SuspendLayout()
        CType(Me.BtnProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 97.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.07246!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 44.92754!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(802, 102)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip2, 3)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnInicio, Me.ToolStripSeparator5, Me.MnuCriarPasta, Me.MnuTransferencia, Me.ToolStripSeparator4})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 63)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(802, 31)
        Me.ToolStrip2.TabIndex = 17
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnInicio
        '
        Me.BtnInicio.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnInicio.Image = My.Resources.Resources.folder_home24x24
        Me.BtnInicio.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnInicio.Name = "BtnInicio"
        Me.BtnInicio.Size = New System.Drawing.Size(28, 28)
        Me.BtnInicio.Text = "Início"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'MnuCriarPasta
        '
        Me.MnuCriarPasta.AccessibleDescription = ""
        Me.MnuCriarPasta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuCriarPasta.Image = My.Resources.Resources.abrir24x24
        Me.MnuCriarPasta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuCriarPasta.Name = "MnuCriarPasta"
        Me.MnuCriarPasta.Size = New System.Drawing.Size(28, 28)
        Me.MnuCriarPasta.Text = "Criar Pasta"
        '
        'MnuTransferencia
        '
        Me.MnuTransferencia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuTransferencia.Image = My.Resources.Resources.folder_transfer24x24
        Me.MnuTransferencia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuTransferencia.Name = "MnuTransferencia"
        Me.MnuTransferencia.Size = New System.Drawing.Size(28, 28)
        Me.MnuTransferencia.Text = "Transferência de Arquivos"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(708, 3)
        Me.Panel3.Name = "Panel3"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel3, 2)
        Me.Panel3.Size = New System.Drawing.Size(91, 57)
        Me.Panel3.TabIndex = 13
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel4.Size = New System.Drawing.Size(91, 53)
        Me.Panel4.TabIndex = 16
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Barra2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(1, 29)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel6.Size = New System.Drawing.Size(89, 20)
        Me.Panel6.TabIndex = 13
        '
        'Barra2
        '
        Me.Barra2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Barra2.Location = New System.Drawing.Point(1, 1)
        Me.Barra2.Maximum = 100
        Me.Barra2.Minimum = 0
        Me.Barra2.Name = "Barra2"
        Me.Barra2.ProgressBarColor = System.Drawing.Color.SteelBlue
        Me.Barra2.Size = New System.Drawing.Size(85, 16)
        Me.Barra2.TabIndex = 8
        Me.Barra2.TextoAlignment = System.Drawing.StringAlignment.Near
        Me.Barra2.TextodaBarra = "Disponível "
        Me.Barra2.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.Barra2.Value = 0
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(1, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 2)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = " "
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(1, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 2)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = " "
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(1, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 4)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "    "
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.Barra1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(1, 1)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel5.Size = New System.Drawing.Size(89, 20)
        Me.Panel5.TabIndex = 12
        '
        'Barra1
        '
        Me.Barra1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Barra1.ForeColor = System.Drawing.Color.Black
        Me.Barra1.Location = New System.Drawing.Point(1, 1)
        Me.Barra1.Maximum = 100
        Me.Barra1.Minimum = 0
        Me.Barra1.Name = "Barra1"
        Me.Barra1.ProgressBarColor = System.Drawing.Color.Red
        Me.Barra1.Size = New System.Drawing.Size(85, 16)
        Me.Barra1.TabIndex = 7
        Me.Barra1.TextoAlignment = System.Drawing.StringAlignment.Near
        Me.Barra1.TextodaBarra = "Usado "
        Me.Barra1.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.Barra1.Value = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 2)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = " "
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 2)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = " "
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.gcrlogo
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.TableLayoutPanel1.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(48, 57)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnFavoritos)
        Me.Panel1.Controls.Add(Me.LblAvailableQuota)
        Me.Panel1.Controls.Add(Me.LblUsedQuota)
        Me.Panel1.Controls.Add(Me.LblTotalQuota)
        Me.Panel1.Controls.Add(Me.LblVersaoBeta)
        Me.Panel1.Controls.Add(Me.BtnDesconectar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(57, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(645, 29)
        Me.Panel1.TabIndex = 1
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(627, 11)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(16, 16)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.BtnFavoritos.TabIndex = 34
        Me.BtnFavoritos.TabStop = False
        Me.ToolTip1.SetToolTip(Me.BtnFavoritos, "Remover tela como favorita")
        Me.BtnFavoritos.Visible = False
        '
        'LblAvailableQuota
        '
        Me.LblAvailableQuota.AutoSize = True
        Me.LblAvailableQuota.BackColor = System.Drawing.Color.White
        Me.LblAvailableQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvailableQuota.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblAvailableQuota.Location = New System.Drawing.Point(512, 8)
        Me.LblAvailableQuota.Name = "LblAvailableQuota"
        Me.LblAvailableQuota.Size = New System.Drawing.Size(65, 15)
        Me.LblAvailableQuota.TabIndex = 12
        Me.LblAvailableQuota.Text = "Disponível"
        '
        'LblUsedQuota
        '
        Me.LblUsedQuota.AutoSize = True
        Me.LblUsedQuota.BackColor = System.Drawing.Color.White
        Me.LblUsedQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUsedQuota.ForeColor = System.Drawing.Color.Red
        Me.LblUsedQuota.Location = New System.Drawing.Point(232, 8)
        Me.LblUsedQuota.Name = "LblUsedQuota"
        Me.LblUsedQuota.Size = New System.Drawing.Size(135, 15)
        Me.LblUsedQuota.TabIndex = 11
        Me.LblUsedQuota.Text = "Armazenamento usado"
        '
        'LblTotalQuota
        '
        Me.LblTotalQuota.AutoSize = True
        Me.LblTotalQuota.BackColor = System.Drawing.Color.White
        Me.LblTotalQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalQuota.Location = New System.Drawing.Point(5, 8)
        Me.LblTotalQuota.Name = "LblTotalQuota"
        Me.LblTotalQuota.Size = New System.Drawing.Size(100, 15)
        Me.LblTotalQuota.TabIndex = 10
        Me.LblTotalQuota.Text = "Armazenamento"
        '
        'LblVersaoBeta
        '
        Me.LblVersaoBeta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblVersaoBeta.AutoSize = True
        Me.LblVersaoBeta.Font = New System.Drawing.Font("Segoe UI", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersaoBeta.Location = New System.Drawing.Point(581, 5)
        Me.LblVersaoBeta.Name = "LblVersaoBeta"
        Me.LblVersaoBeta.Size = New System.Drawing.Size(55, 12)
        Me.LblVersaoBeta.TabIndex = 5
        Me.LblVersaoBeta.Text = "Versão beta"
        '
        'BtnDesconectar
        '
        Me.BtnDesconectar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDesconectar.Enabled = False
        Me.BtnDesconectar.Location = New System.Drawing.Point(553, 4)
        Me.BtnDesconectar.Name = "BtnDesconectar"
        Me.BtnDesconectar.Size = New System.Drawing.Size(86, 19)
        Me.BtnDesconectar.TabIndex = 4
        Me.BtnDesconectar.Text = "Desconectar"
        Me.BtnDesconectar.UseVisualStyleBackColor = True
        Me.BtnDesconectar.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(57, 38)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(645, 22)
        Me.Panel2.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnHome, Me.BtnVoltar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(645, 22)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnHome
        '
        Me.BtnHome.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCriarPasta, Me.btnTransferir, Me.ToolStripSeparator3, Me.ExcluirToolStripMenuItem, Me.ToolStripSeparator2, Me.MoverToolStripMenuItem, Me.RenomearToolStripMenuItem})
        Me.BtnHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnHome.Name = "BtnHome"
        Me.BtnHome.Size = New System.Drawing.Size(52, 19)
        Me.BtnHome.Text = "Início"
        '
        'btnCriarPasta
        '
        Me.btnCriarPasta.Name = "btnCriarPasta"
        Me.btnCriarPasta.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.btnCriarPasta.Size = New System.Drawing.Size(228, 22)
        Me.btnCriarPasta.Text = "Criar pasta aqui"
        Me.btnCriarPasta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTransferir
        '
        Me.btnTransferir.Name = "btnTransferir"
        Me.btnTransferir.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.btnTransferir.Size = New System.Drawing.Size(228, 22)
        Me.btnTransferir.Text = "Transferencia de Arquivos"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(225, 6)
        '
        'ExcluirToolStripMenuItem
        '
        Me.ExcluirToolStripMenuItem.Name = "ExcluirToolStripMenuItem"
        Me.ExcluirToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.ExcluirToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ExcluirToolStripMenuItem.Text = "Excluir"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(225, 6)
        '
        'MoverToolStripMenuItem
        '
        Me.MoverToolStripMenuItem.Name = "MoverToolStripMenuItem"
        Me.MoverToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.MoverToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.MoverToolStripMenuItem.Text = "Mover para..."
        '
        'RenomearToolStripMenuItem
        '
        Me.RenomearToolStripMenuItem.Name = "RenomearToolStripMenuItem"
        Me.RenomearToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.RenomearToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.RenomearToolStripMenuItem.Text = "Renomear"
        '
        'BtnVoltar
        '
        Me.BtnVoltar.Enabled = False
        Me.BtnVoltar.Image = My.Resources.Resources.arrow_left
        Me.BtnVoltar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnVoltar.Name = "BtnVoltar"
        Me.BtnVoltar.Size = New System.Drawing.Size(57, 19)
        Me.BtnVoltar.Text = "Voltar"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblPastaAtual, Me.LblTamanhoAtual, Me.LblAguarde, Me.LblPathPosicionado, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 484)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(802, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 25
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LblPastaAtual
        '
        Me.LblPastaAtual.BackColor = System.Drawing.Color.White
        Me.LblPastaAtual.IsLink = True
        Me.LblPastaAtual.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LblPastaAtual.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LblPastaAtual.Name = "LblPastaAtual"
        Me.LblPastaAtual.Size = New System.Drawing.Size(0, 17)
        Me.LblPastaAtual.VisitedLinkColor = System.Drawing.Color.Maroon
        '
        'LblTamanhoAtual
        '
        Me.LblTamanhoAtual.Name = "LblTamanhoAtual"
        Me.LblTamanhoAtual.Size = New System.Drawing.Size(0, 17)
        '
        'LblAguarde
        '
        Me.LblAguarde.BackColor = System.Drawing.Color.White
        Me.LblAguarde.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.LblAguarde.ForeColor = System.Drawing.Color.DarkBlue
        Me.LblAguarde.Name = "LblAguarde"
        Me.LblAguarde.Size = New System.Drawing.Size(787, 17)
        Me.LblAguarde.Spring = True
        Me.LblAguarde.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblPathPosicionado
        '
        Me.LblPathPosicionado.BackColor = System.Drawing.Color.Magenta
        Me.LblPathPosicionado.Name = "LblPathPosicionado"
        Me.LblPathPosicionado.Size = New System.Drawing.Size(0, 17)
        Me.LblPathPosicionado.Visible = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Arquivo, Me.Extensao, Me.Data, Me.Tamanho, Me.WebLink, Me.Origem})
        Me.ListView1.ContextMenuStrip = Me.Menus
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        ListViewGroup4.Header = "Pastas"
        ListViewGroup4.Name = "Pastas"
        ListViewGroup5.Header = "Arquivos"
        ListViewGroup5.Name = "Arquivos"
        Me.ListView1.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup4, ListViewGroup5})
        Me.ListView1.HideSelection = False
        Me.ListView1.LargeImageList = Me.Icones_48x48
        Me.ListView1.Location = New System.Drawing.Point(1, 147)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(802, 337)
        Me.ListView1.SmallImageList = Me.Icones_16x16
        Me.ListView1.TabIndex = 26
        Me.ListView1.Tag = "root"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Arquivo
        '
        Me.Arquivo.Text = "Arquivo"
        Me.Arquivo.Width = 250
        '
        'Extensao
        '
        Me.Extensao.Text = "Extensão"
        Me.Extensao.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Data
        '
        Me.Data.Text = "Data"
        Me.Data.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Data.Width = 150
        '
        'Tamanho
        '
        Me.Tamanho.Text = "Tamanho"
        Me.Tamanho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Tamanho.Width = 100
        '
        'WebLink
        '
        Me.WebLink.Text = "WebLink"
        Me.WebLink.Width = 0
        '
        'Origem
        '
        Me.Origem.Text = "Origem"
        Me.Origem.Width = 0
        '
        'Menus
        '
        Me.Menus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Menus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CriarPastaAquiToolStripMenuItem, Me.TransferenciaDeArquivosToolStripMenuItem, Me.BtnMostrarOrigem, Me.ToolStripSeparator1, Me.AbrirNoNavegadorPadrãoToolStripMenuItem, Me.btnMoverPara, Me.btnRenomear, Me.btnCopia, Me.ToolStripMenuItem1, Me.btnRemover, Me.ToolStripMenuItem2, Me.btnVisualizarIconesGrandes, Me.btnVisualizarIconesPequenos, Me.btnVisualizarLista, Me.btnVisualizarDetalhes})
        Me.Menus.Name = "Menus"
        Me.Menus.Size = New System.Drawing.Size(242, 286)
        '
        'CriarPastaAquiToolStripMenuItem
        '
        Me.CriarPastaAquiToolStripMenuItem.Name = "CriarPastaAquiToolStripMenuItem"
        Me.CriarPastaAquiToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.CriarPastaAquiToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.CriarPastaAquiToolStripMenuItem.Text = "Criar pasta aqui"
        '
        'TransferenciaDeArquivosToolStripMenuItem
        '
        Me.TransferenciaDeArquivosToolStripMenuItem.Name = "TransferenciaDeArquivosToolStripMenuItem"
        Me.TransferenciaDeArquivosToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.TransferenciaDeArquivosToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.TransferenciaDeArquivosToolStripMenuItem.Text = "Transferencia de Arquivos"
        '
        'BtnMostrarOrigem
        '
        Me.BtnMostrarOrigem.Name = "BtnMostrarOrigem"
        Me.BtnMostrarOrigem.Size = New System.Drawing.Size(241, 22)
        Me.BtnMostrarOrigem.Text = "Mostrar localização do arquivo"
        Me.BtnMostrarOrigem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(238, 6)
        '
        'AbrirNoNavegadorPadrãoToolStripMenuItem
        '
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem.Enabled = False
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem.Name = "AbrirNoNavegadorPadrãoToolStripMenuItem"
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem.Text = "Abrir no navegador padrão"
        '
        'btnMoverPara
        '
        Me.btnMoverPara.Enabled = False
        Me.btnMoverPara.Name = "btnMoverPara"
        Me.btnMoverPara.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.btnMoverPara.Size = New System.Drawing.Size(241, 22)
        Me.btnMoverPara.Text = "Mover para..."
        '
        'btnRenomear
        '
        Me.btnRenomear.Enabled = False
        Me.btnRenomear.Name = "btnRenomear"
        Me.btnRenomear.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.btnRenomear.Size = New System.Drawing.Size(241, 22)
        Me.btnRenomear.Text = "Renomear"
        '
        'btnCopia
        '
        Me.btnCopia.Enabled = False
        Me.btnCopia.Name = "btnCopia"
        Me.btnCopia.Size = New System.Drawing.Size(241, 22)
        Me.btnCopia.Text = "Fazer uma cópia"
        Me.btnCopia.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(238, 6)
        '
        'btnRemover
        '
        Me.btnRemover.Enabled = False
        Me.btnRemover.Name = "btnRemover"
        Me.btnRemover.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.btnRemover.Size = New System.Drawing.Size(241, 22)
        Me.btnRemover.Text = "Excluir"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(238, 6)
        '
        'btnVisualizarIconesGrandes
        '
        Me.btnVisualizarIconesGrandes.Name = "btnVisualizarIconesGrandes"
        Me.btnVisualizarIconesGrandes.Size = New System.Drawing.Size(241, 22)
        Me.btnVisualizarIconesGrandes.Text = "Exibir ícones grandes"
        '
        'btnVisualizarIconesPequenos
        '
        Me.btnVisualizarIconesPequenos.Name = "btnVisualizarIconesPequenos"
        Me.btnVisualizarIconesPequenos.Size = New System.Drawing.Size(241, 22)
        Me.btnVisualizarIconesPequenos.Text = "Exibir ícones pequenos"
        '
        'btnVisualizarLista
        '
        Me.btnVisualizarLista.Name = "btnVisualizarLista"
        Me.btnVisualizarLista.Size = New System.Drawing.Size(241, 22)
        Me.btnVisualizarLista.Text = "Exibir Lista"
        '
        'btnVisualizarDetalhes
        '
        Me.btnVisualizarDetalhes.Checked = True
        Me.btnVisualizarDetalhes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnVisualizarDetalhes.Name = "btnVisualizarDetalhes"
        Me.btnVisualizarDetalhes.Size = New System.Drawing.Size(241, 22)
        Me.btnVisualizarDetalhes.Text = "Exibir Detalhes"
        '
        'Icones_48x48
        '
        Me.Icones_48x48.ImageStream = CType(resources.GetObject("Icones_48x48.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icones_48x48.TransparentColor = System.Drawing.Color.Transparent
        Me.Icones_48x48.Images.SetKeyName(0, "folder48x48.png")
        Me.Icones_48x48.Images.SetKeyName(1, "_blank.png")
        Me.Icones_48x48.Images.SetKeyName(2, "_page.png")
        Me.Icones_48x48.Images.SetKeyName(3, "aac.png")
        Me.Icones_48x48.Images.SetKeyName(4, "ai.png")
        Me.Icones_48x48.Images.SetKeyName(5, "aiff.png")
        Me.Icones_48x48.Images.SetKeyName(6, "avi.png")
        Me.Icones_48x48.Images.SetKeyName(7, "bmp.png")
        Me.Icones_48x48.Images.SetKeyName(8, "cpp.png")
        Me.Icones_48x48.Images.SetKeyName(9, "css.png")
        Me.Icones_48x48.Images.SetKeyName(10, "csv.png")
        Me.Icones_48x48.Images.SetKeyName(11, "dat.png")
        Me.Icones_48x48.Images.SetKeyName(12, "dmg.png")
        Me.Icones_48x48.Images.SetKeyName(13, "doc.png")
        Me.Icones_48x48.Images.SetKeyName(14, "docx.png")
        Me.Icones_48x48.Images.SetKeyName(15, "dotx.png")
        Me.Icones_48x48.Images.SetKeyName(16, "dwg.png")
        Me.Icones_48x48.Images.SetKeyName(17, "dxf.png")
        Me.Icones_48x48.Images.SetKeyName(18, "eps.png")
        Me.Icones_48x48.Images.SetKeyName(19, "exe.png")
        Me.Icones_48x48.Images.SetKeyName(20, "flv.png")
        Me.Icones_48x48.Images.SetKeyName(21, "form.png")
        Me.Icones_48x48.Images.SetKeyName(22, "gif.png")
        Me.Icones_48x48.Images.SetKeyName(23, "hpp.png")
        Me.Icones_48x48.Images.SetKeyName(24, "html.png")
        Me.Icones_48x48.Images.SetKeyName(25, "ics.png")
        Me.Icones_48x48.Images.SetKeyName(26, "iso.png")
        Me.Icones_48x48.Images.SetKeyName(27, "java.png")
        Me.Icones_48x48.Images.SetKeyName(28, "jpg.png")
        Me.Icones_48x48.Images.SetKeyName(29, "js.png")
        Me.Icones_48x48.Images.SetKeyName(30, "key.png")
        Me.Icones_48x48.Images.SetKeyName(31, "less.png")
        Me.Icones_48x48.Images.SetKeyName(32, "mid.png")
        Me.Icones_48x48.Images.SetKeyName(33, "mp3.png")
        Me.Icones_48x48.Images.SetKeyName(34, "mp4.png")
        Me.Icones_48x48.Images.SetKeyName(35, "mpg.png")
        Me.Icones_48x48.Images.SetKeyName(36, "odf.png")
        Me.Icones_48x48.Images.SetKeyName(37, "ods.png")
        Me.Icones_48x48.Images.SetKeyName(38, "odt.png")
        Me.Icones_48x48.Images.SetKeyName(39, "otp.png")
        Me.Icones_48x48.Images.SetKeyName(40, "ots.png")
        Me.Icones_48x48.Images.SetKeyName(41, "ott.png")
        Me.Icones_48x48.Images.SetKeyName(42, "pdf.png")
        Me.Icones_48x48.Images.SetKeyName(43, "php.png")
        Me.Icones_48x48.Images.SetKeyName(44, "png.png")
        Me.Icones_48x48.Images.SetKeyName(45, "ppt.png")
        Me.Icones_48x48.Images.SetKeyName(46, "psd.png")
        Me.Icones_48x48.Images.SetKeyName(47, "py.png")
        Me.Icones_48x48.Images.SetKeyName(48, "qt.png")
        Me.Icones_48x48.Images.SetKeyName(49, "rar.png")
        Me.Icones_48x48.Images.SetKeyName(50, "rb.png")
        Me.Icones_48x48.Images.SetKeyName(51, "rtf.png")
        Me.Icones_48x48.Images.SetKeyName(52, "sass.png")
        Me.Icones_48x48.Images.SetKeyName(53, "scss.png")
        Me.Icones_48x48.Images.SetKeyName(54, "sql.png")
        Me.Icones_48x48.Images.SetKeyName(55, "tga.png")
        Me.Icones_48x48.Images.SetKeyName(56, "tgz.png")
        Me.Icones_48x48.Images.SetKeyName(57, "tiff.png")
        Me.Icones_48x48.Images.SetKeyName(58, "txt.png")
        Me.Icones_48x48.Images.SetKeyName(59, "wav.png")
        Me.Icones_48x48.Images.SetKeyName(60, "xls.png")
        Me.Icones_48x48.Images.SetKeyName(61, "xlsx.png")
        Me.Icones_48x48.Images.SetKeyName(62, "xml.png")
        Me.Icones_48x48.Images.SetKeyName(63, "yml.png")
        Me.Icones_48x48.Images.SetKeyName(64, "zip.png")
        Me.Icones_48x48.Images.SetKeyName(65, "spreadsheet.png")
        Me.Icones_48x48.Images.SetKeyName(66, "folder148x48.png")
        Me.Icones_48x48.Images.SetKeyName(67, "folder248x48.png")
        Me.Icones_48x48.Images.SetKeyName(68, "folder348x48.png")
        Me.Icones_48x48.Images.SetKeyName(69, "folder448x48.png")
        Me.Icones_48x48.Images.SetKeyName(70, "folder_48x48.png")
        Me.Icones_48x48.Images.SetKeyName(71, "pasta48x48.png")
        '
        'Icones_16x16
        '
        Me.Icones_16x16.ImageStream = CType(resources.GetObject("Icones_16x16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icones_16x16.TransparentColor = System.Drawing.Color.Transparent
        Me.Icones_16x16.Images.SetKeyName(0, "folder16x16.png")
        Me.Icones_16x16.Images.SetKeyName(1, "_blank.png")
        Me.Icones_16x16.Images.SetKeyName(2, "_page.png")
        Me.Icones_16x16.Images.SetKeyName(3, "aac.png")
        Me.Icones_16x16.Images.SetKeyName(4, "ai.png")
        Me.Icones_16x16.Images.SetKeyName(5, "aiff.png")
        Me.Icones_16x16.Images.SetKeyName(6, "avi.png")
        Me.Icones_16x16.Images.SetKeyName(7, "bmp.png")
        Me.Icones_16x16.Images.SetKeyName(8, "cpp.png")
        Me.Icones_16x16.Images.SetKeyName(9, "css.png")
        Me.Icones_16x16.Images.SetKeyName(10, "csv.png")
        Me.Icones_16x16.Images.SetKeyName(11, "dat.png")
        Me.Icones_16x16.Images.SetKeyName(12, "dmg.png")
        Me.Icones_16x16.Images.SetKeyName(13, "doc.png")
        Me.Icones_16x16.Images.SetKeyName(14, "docx.png")
        Me.Icones_16x16.Images.SetKeyName(15, "dotx.png")
        Me.Icones_16x16.Images.SetKeyName(16, "dwg.png")
        Me.Icones_16x16.Images.SetKeyName(17, "dxf.png")
        Me.Icones_16x16.Images.SetKeyName(18, "eps.png")
        Me.Icones_16x16.Images.SetKeyName(19, "exe.png")
        Me.Icones_16x16.Images.SetKeyName(20, "flv.png")
        Me.Icones_16x16.Images.SetKeyName(21, "form.png")
        Me.Icones_16x16.Images.SetKeyName(22, "gif.png")
        Me.Icones_16x16.Images.SetKeyName(23, "hpp.png")
        Me.Icones_16x16.Images.SetKeyName(24, "html.png")
        Me.Icones_16x16.Images.SetKeyName(25, "ics.png")
        Me.Icones_16x16.Images.SetKeyName(26, "iso.png")
        Me.Icones_16x16.Images.SetKeyName(27, "java.png")
        Me.Icones_16x16.Images.SetKeyName(28, "jpg.png")
        Me.Icones_16x16.Images.SetKeyName(29, "js.png")
        Me.Icones_16x16.Images.SetKeyName(30, "key.png")
        Me.Icones_16x16.Images.SetKeyName(31, "less.png")
        Me.Icones_16x16.Images.SetKeyName(32, "mid.png")
        Me.Icones_16x16.Images.SetKeyName(33, "mp3.png")
        Me.Icones_16x16.Images.SetKeyName(34, "mp4.png")
        Me.Icones_16x16.Images.SetKeyName(35, "mpg.png")
        Me.Icones_16x16.Images.SetKeyName(36, "odf.png")
        Me.Icones_16x16.Images.SetKeyName(37, "ods.png")
        Me.Icones_16x16.Images.SetKeyName(38, "odt.png")
        Me.Icones_16x16.Images.SetKeyName(39, "otp.png")
        Me.Icones_16x16.Images.SetKeyName(40, "ots.png")
        Me.Icones_16x16.Images.SetKeyName(41, "ott.png")
        Me.Icones_16x16.Images.SetKeyName(42, "pdf.png")
        Me.Icones_16x16.Images.SetKeyName(43, "php.png")
        Me.Icones_16x16.Images.SetKeyName(44, "png.png")
        Me.Icones_16x16.Images.SetKeyName(45, "ppt.png")
        Me.Icones_16x16.Images.SetKeyName(46, "psd.png")
        Me.Icones_16x16.Images.SetKeyName(47, "py.png")
        Me.Icones_16x16.Images.SetKeyName(48, "qt.png")
        Me.Icones_16x16.Images.SetKeyName(49, "rar.png")
        Me.Icones_16x16.Images.SetKeyName(50, "rb.png")
        Me.Icones_16x16.Images.SetKeyName(51, "rtf.png")
        Me.Icones_16x16.Images.SetKeyName(52, "sass.png")
        Me.Icones_16x16.Images.SetKeyName(53, "scss.png")
        Me.Icones_16x16.Images.SetKeyName(54, "sql.png")
        Me.Icones_16x16.Images.SetKeyName(55, "tga.png")
        Me.Icones_16x16.Images.SetKeyName(56, "tgz.png")
        Me.Icones_16x16.Images.SetKeyName(57, "tiff.png")
        Me.Icones_16x16.Images.SetKeyName(58, "txt.png")
        Me.Icones_16x16.Images.SetKeyName(59, "wav.png")
        Me.Icones_16x16.Images.SetKeyName(60, "xls.png")
        Me.Icones_16x16.Images.SetKeyName(61, "xlsx.png")
        Me.Icones_16x16.Images.SetKeyName(62, "xml.png")
        Me.Icones_16x16.Images.SetKeyName(63, "yml.png")
        Me.Icones_16x16.Images.SetKeyName(64, "zip.png")
        Me.Icones_16x16.Images.SetKeyName(65, "spreadsheet.png")
        Me.Icones_16x16.Images.SetKeyName(66, "folder116x16.png")
        Me.Icones_16x16.Images.SetKeyName(67, "folder216x16.png")
        Me.Icones_16x16.Images.SetKeyName(68, "folder316x16.png")
        Me.Icones_16x16.Images.SetKeyName(69, "folder416x16.png")
        Me.Icones_16x16.Images.SetKeyName(70, "folder_16x16.png")
        Me.Icones_16x16.Images.SetKeyName(71, "pasta_16x16.png")
        '
        'PainelBusca
        '
        Me.PainelBusca.BackColor = System.Drawing.Color.White
        Me.PainelBusca.Controls.Add(Me.BtnProcurar)
        Me.PainelBusca.Controls.Add(Me.TxtPesquisar)
        Me.PainelBusca.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelBusca.Location = New System.Drawing.Point(1, 103)
        Me.PainelBusca.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.PainelBusca.Name = "PainelBusca"
        Me.PainelBusca.Size = New System.Drawing.Size(802, 44)
        Me.PainelBusca.TabIndex = 27
        '
        'BtnProcurar
        '
        Me.BtnProcurar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProcurar.Image = My.Resources.Resources.procurar16x16
        Me.BtnProcurar.Location = New System.Drawing.Point(780, 12)
        Me.BtnProcurar.Name = "BtnProcurar"
        Me.BtnProcurar.Size = New System.Drawing.Size(16, 16)
        Me.BtnProcurar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnProcurar.TabIndex = 1
        Me.BtnProcurar.TabStop = False
        '
        'TxtPesquisar
        '
        Me.TxtPesquisar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPesquisar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPesquisar.ForeColor = System.Drawing.Color.Gray
        Me.TxtPesquisar.Location = New System.Drawing.Point(5, 9)
        Me.TxtPesquisar.Name = "TxtPesquisar"
        Me.TxtPesquisar.Size = New System.Drawing.Size(794, 22)
        Me.TxtPesquisar.TabIndex = 3
        Me.TxtPesquisar.Text = "Pesquisar no Drive"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "directory.png")
        Me.ImageList1.Images.SetKeyName(1, "ac3.png")
        Me.ImageList1.Images.SetKeyName(2, "afm.png")
        Me.ImageList1.Images.SetKeyName(3, "aiff.png")
        Me.ImageList1.Images.SetKeyName(4, "ar.png")
        Me.ImageList1.Images.SetKeyName(5, "arc.png")
        Me.ImageList1.Images.SetKeyName(6, "arj.png")
        Me.ImageList1.Images.SetKeyName(7, "bdf.png")
        Me.ImageList1.Images.SetKeyName(8, "c#.png")
        Me.ImageList1.Images.SetKeyName(9, "c.png")
        Me.ImageList1.Images.SetKeyName(10, "calendar.png")
        Me.ImageList1.Images.SetKeyName(11, "chdr.png")
        Me.ImageList1.Images.SetKeyName(12, "cmake.png")
        Me.ImageList1.Images.SetKeyName(13, "csrc.png")
        Me.ImageList1.Images.SetKeyName(14, "css.png")
        Me.ImageList1.Images.SetKeyName(15, "csv.png")
        Me.ImageList1.Images.SetKeyName(16, "cue.png")
        Me.ImageList1.Images.SetKeyName(17, "deb.png")
        Me.ImageList1.Images.SetKeyName(18, "desktop.png")
        Me.ImageList1.Images.SetKeyName(19, "dtd.png")
        Me.ImageList1.Images.SetKeyName(20, "egon.png")
        Me.ImageList1.Images.SetKeyName(21, "encrypted.png")
        Me.ImageList1.Images.SetKeyName(22, "eps.png")
        Me.ImageList1.Images.SetKeyName(23, "flac.png")
        Me.ImageList1.Images.SetKeyName(24, "flash.png")
        Me.ImageList1.Images.SetKeyName(25, "h.png")
        Me.ImageList1.Images.SetKeyName(26, "hdr.png")
        Me.ImageList1.Images.SetKeyName(27, "html.png")
        Me.ImageList1.Images.SetKeyName(28, "java.png")
        Me.ImageList1.Images.SetKeyName(29, "js.png")
        Me.ImageList1.Images.SetKeyName(30, "k3b.png")
        Me.ImageList1.Images.SetKeyName(31, "kcsrc.png")
        Me.ImageList1.Images.SetKeyName(32, "lha.png")
        Me.ImageList1.Images.SetKeyName(33, "log.png")
        Me.ImageList1.Images.SetKeyName(34, "lyx.png")
        Me.ImageList1.Images.SetKeyName(35, "lzop.png")
        Me.ImageList1.Images.SetKeyName(36, "m4.png")
        Me.ImageList1.Images.SetKeyName(37, "midi.png")
        Me.ImageList1.Images.SetKeyName(38, "msg.png")
        Me.ImageList1.Images.SetKeyName(39, "object.png")
        Me.ImageList1.Images.SetKeyName(40, "otf.png")
        Me.ImageList1.Images.SetKeyName(41, "pak.png")
        Me.ImageList1.Images.SetKeyName(42, "pas.png")
        Me.ImageList1.Images.SetKeyName(43, "pcf.png")
        Me.ImageList1.Images.SetKeyName(44, "pdf.png")
        Me.ImageList1.Images.SetKeyName(45, "perl.png")
        Me.ImageList1.Images.SetKeyName(46, "php.png")
        Me.ImageList1.Images.SetKeyName(47, "plain.png")
        Me.ImageList1.Images.SetKeyName(48, "po.png")
        Me.ImageList1.Images.SetKeyName(49, "python.png")
        Me.ImageList1.Images.SetKeyName(50, "qml.png")
        Me.ImageList1.Images.SetKeyName(51, "rar.png")
        Me.ImageList1.Images.SetKeyName(52, "rdf.png")
        Me.ImageList1.Images.SetKeyName(53, "readme.png")
        Me.ImageList1.Images.SetKeyName(54, "rpm.png")
        Me.ImageList1.Images.SetKeyName(55, "rpm-spec.png")
        Me.ImageList1.Images.SetKeyName(56, "rtf.png")
        Me.ImageList1.Images.SetKeyName(57, "ruby.png")
        Me.ImageList1.Images.SetKeyName(58, "script.png")
        Me.ImageList1.Images.SetKeyName(59, "sharedlib.png")
        Me.ImageList1.Images.SetKeyName(60, "shellscript.png")
        Me.ImageList1.Images.SetKeyName(61, "siag.png")
        Me.ImageList1.Images.SetKeyName(62, "snf.png")
        Me.ImageList1.Images.SetKeyName(63, "sql.png")
        Me.ImageList1.Images.SetKeyName(64, "sqlite2.png")
        Me.ImageList1.Images.SetKeyName(65, "sqlite3.png")
        Me.ImageList1.Images.SetKeyName(66, "src.png")
        Me.ImageList1.Images.SetKeyName(67, "tar.png")
        Me.ImageList1.Images.SetKeyName(68, "tarz.png")
        Me.ImageList1.Images.SetKeyName(69, "tcl.png")
        Me.ImageList1.Images.SetKeyName(70, "tex.png")
        Me.ImageList1.Images.SetKeyName(71, "tgif.png")
        Me.ImageList1.Images.SetKeyName(72, "ttf.png")
        Me.ImageList1.Images.SetKeyName(73, "tzo.png")
        Me.ImageList1.Images.SetKeyName(74, "unknown.png")
        Me.ImageList1.Images.SetKeyName(75, "vcalendar.png")
        Me.ImageList1.Images.SetKeyName(76, "vcard.png")
        Me.ImageList1.Images.SetKeyName(77, "wav.png")
        Me.ImageList1.Images.SetKeyName(78, "wmf.png")
        Me.ImageList1.Images.SetKeyName(79, "xmcd.png")
        Me.ImageList1.Images.SetKeyName(80, "xml.png")
        Me.ImageList1.Images.SetKeyName(81, "xslfo.png")
        Me.ImageList1.Images.SetKeyName(82, "exe.png")
        Me.ImageList1.Images.SetKeyName(83, "zip.png")
        Me.ImageList1.Images.SetKeyName(84, "xls.png")
        Me.ImageList1.Images.SetKeyName(85, "ppt.png")
        Me.ImageList1.Images.SetKeyName(86, "doc.png")
        Me.ImageList1.Images.SetKeyName(87, "jpg.png")
        Me.ImageList1.Images.SetKeyName(88, "gif.png")
        Me.ImageList1.Images.SetKeyName(89, "ico.png")
        Me.ImageList1.Images.SetKeyName(90, "swf.png")
        Me.ImageList1.Images.SetKeyName(91, "ai.png")
        Me.ImageList1.Images.SetKeyName(92, "fla.png")
        Me.ImageList1.Images.SetKeyName(93, "bmp.png")
        Me.ImageList1.Images.SetKeyName(94, "txt.png")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.*"
        Me.OpenFileDialog1.Filter = "Todos os arquivos (*.*)|*.*"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.SupportMultiDottedExtensions = True
        Me.OpenFileDialog1.Title = "Transferir"
        '
        'FolderBrowser1
        '
        Me.FolderBrowser1.Multiselect = False
        Me.FolderBrowser1.RootFolder = "C:\Users\usuario\Desktop"
        Me.FolderBrowser1.Title = "Please select a folder..."
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "folderblackgoogledrive_92937.png")
        Me.ImageList2.Images.SetKeyName(1, "doc.png")
        Me.ImageList2.Images.SetKeyName(2, "xls.png")
        Me.ImageList2.Images.SetKeyName(3, "ppt.png")
        Me.ImageList2.Images.SetKeyName(4, "img.png")
        Me.ImageList2.Images.SetKeyName(5, "pdf.png")
        Me.ImageList2.Images.SetKeyName(6, "outros.png")
        Me.ImageList2.Images.SetKeyName(7, "video.png")
        Me.ImageList2.Images.SetKeyName(8, "music.png")
        Me.ImageList2.Images.SetKeyName(9, "compactado.png")
        '
        'FrmSybevanCloud
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(804, 507)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.PainelBusca)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(804, 507)
        Me.Name = "FrmSybevanCloud"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Text = "Sybevan Cloud"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Menus.ResumeLayout(False)
        Me.PainelBusca.ResumeLayout(False)
        Me.PainelBusca.PerformLayout()
        CType(Me.BtnProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LblAvailableQuota As System.Windows.Forms.Label
    Friend WithEvents LblUsedQuota As System.Windows.Forms.Label
    Friend WithEvents LblTotalQuota As System.Windows.Forms.Label
    Friend WithEvents LblVersaoBeta As System.Windows.Forms.Label
    Friend WithEvents BtnDesconectar As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnHome As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnCriarPasta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnTransferir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblPastaAtual As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblAguarde As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Arquivo As System.Windows.Forms.ColumnHeader
    Friend WithEvents Extensao As System.Windows.Forms.ColumnHeader
    Friend WithEvents Data As System.Windows.Forms.ColumnHeader
    Friend WithEvents Tamanho As System.Windows.Forms.ColumnHeader
    Friend WithEvents WebLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents PainelBusca As System.Windows.Forms.Panel
    Friend WithEvents TxtPesquisar As System.Windows.Forms.TextBox
    Friend WithEvents BtnProcurar As System.Windows.Forms.PictureBox
    Friend WithEvents Icones_48x48 As System.Windows.Forms.ImageList
    Friend WithEvents Icones_16x16 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowser1 As WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenomearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnVoltar As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblPathPosicionado As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblTamanhoAtual As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Menus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AbrirNoNavegadorPadrãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMoverPara As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCopia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRenomear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRemover As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVisualizarIconesGrandes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVisualizarIconesPequenos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVisualizarLista As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVisualizarDetalhes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CriarPastaAquiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransferenciaDeArquivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Origem As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnMostrarOrigem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Barra2 As SYBEVAN.BarraProgresso
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Barra1 As SYBEVAN.BarraProgresso
    Friend WithEvents BtnFavoritos As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnInicio As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuCriarPasta As System.Windows.Forms.ToolStripButton
    Friend WithEvents MnuTransferencia As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
End Class
