Partial Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMegaUpload))
        Dim Listar_Pastas As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Pastas", System.Windows.Forms.HorizontalAlignment.Left)
        Dim Listar_Arquivos As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Arquivos", System.Windows.Forms.HorizontalAlignment.Left)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BtnDesconectar = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnInicio = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCriarPasta = New System.Windows.Forms.ToolStripButton()
        Me.MnuTransferencia = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuLixeira = New System.Windows.Forms.ToolStripSplitButton()
        Me.LimparToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestaurarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.LblAvailableQuota = New System.Windows.Forms.Label()
        Me.LblUsedQuota = New System.Windows.Forms.Label()
        Me.LblTotalQuota = New System.Windows.Forms.Label()
        Me.LblVersaoBeta = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnHome = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnCriarPasta = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTransferir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnLimparLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRestaurarLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Barra2 = New SYBEVAN.BarraProgresso()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Barra1 = New SYBEVAN.BarraProgresso()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LblRoot = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Arquivo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Extensao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Data = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tamanho = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.WebLink = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Menus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AbrirNoNavegadorPadrãoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMoverPara = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRenomear = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnRemover = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExcluirLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRestaurarArquivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVisualizarIconesGrandes = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarIconesPequenos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarLista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarDetalhes = New System.Windows.Forms.ToolStripMenuItem()
        Me.Icones_48x48 = New System.Windows.Forms.ImageList(Me.components)
        Me.Icones_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.PainelBusca = New System.Windows.Forms.Panel()
        Me.txtPesquisar = New System.Windows.Forms.TextBox()
        Me.BtnProcurar = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblPastaAtual = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAguarde = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblSoNomePasta = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Icones_32x32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowser1 = New WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Menus.SuspendLayout()
        Me.PainelBusca.SuspendLayout()
        CType(Me.BtnProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.mega
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.TableLayoutPanel1.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(70, 66)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TreeView1
        '
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(13, 251)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageKey = "directory.png"
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(764, 115)
        Me.TreeView1.TabIndex = 1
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
        'BtnDesconectar
        '
        Me.BtnDesconectar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                                           Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDesconectar.Enabled = False
        Me.BtnDesconectar.Location = New System.Drawing.Point(514, 4)
        Me.BtnDesconectar.Name = "BtnDesconectar"
        Me.BtnDesconectar.Size = New System.Drawing.Size(86, 27)
        Me.BtnDesconectar.TabIndex = 4
        Me.BtnDesconectar.Text = "Desconectar"
        Me.BtnDesconectar.UseVisualStyleBackColor = True
        Me.BtnDesconectar.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 108.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.27397!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 39.72603!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(798, 102)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip2, 4)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnInicio, Me.ToolStripSeparator1, Me.MnuCriarPasta, Me.MnuTransferencia, Me.ToolStripSeparator4, Me.MnuLixeira})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 72)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(798, 30)
        Me.ToolStrip2.TabIndex = 17
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnInicio
        '
        Me.BtnInicio.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnInicio.Image = My.Resources.Resources.folder_home24x24
        Me.BtnInicio.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnInicio.Name = "BtnInicio"
        Me.BtnInicio.Size = New System.Drawing.Size(28, 27)
        Me.BtnInicio.Text = "Início"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'MnuCriarPasta
        '
        Me.MnuCriarPasta.AccessibleDescription = ""
        Me.MnuCriarPasta.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuCriarPasta.Image = My.Resources.Resources.abrir24x24
        Me.MnuCriarPasta.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuCriarPasta.Name = "MnuCriarPasta"
        Me.MnuCriarPasta.Size = New System.Drawing.Size(28, 27)
        Me.MnuCriarPasta.Text = "Criar Pasta"
        '
        'MnuTransferencia
        '
        Me.MnuTransferencia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuTransferencia.Image = My.Resources.Resources.folder_transfer24x24
        Me.MnuTransferencia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuTransferencia.Name = "MnuTransferencia"
        Me.MnuTransferencia.Size = New System.Drawing.Size(28, 27)
        Me.MnuTransferencia.Text = "Transferência de Arquivos"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 30)
        '
        'MnuLixeira
        '
        Me.MnuLixeira.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuLixeira.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparToolStripMenuItem, Me.RestaurarToolStripMenuItem})
        Me.MnuLixeira.Image = My.Resources.Resources.lixeiravazia22x22
        Me.MnuLixeira.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuLixeira.Name = "MnuLixeira"
        Me.MnuLixeira.Size = New System.Drawing.Size(40, 27)
        Me.MnuLixeira.Text = "Exibir arquivos na lixeira"
        '
        'LimparToolStripMenuItem
        '
        Me.LimparToolStripMenuItem.Enabled = False
        Me.LimparToolStripMenuItem.Name = "LimparToolStripMenuItem"
        Me.LimparToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.LimparToolStripMenuItem.Text = "Limpar"
        '
        'RestaurarToolStripMenuItem
        '
        Me.RestaurarToolStripMenuItem.Enabled = False
        Me.RestaurarToolStripMenuItem.Name = "RestaurarToolStripMenuItem"
        Me.RestaurarToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.RestaurarToolStripMenuItem.Text = "Restaurar"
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
        Me.Panel1.Location = New System.Drawing.Point(79, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(608, 37)
        Me.Panel1.TabIndex = 1
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(590, 2)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(16, 16)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.BtnFavoritos.TabIndex = 33
        Me.BtnFavoritos.TabStop = False
        Me.ToolTip1.SetToolTip(Me.BtnFavoritos, "Remover tela como favorita")
        Me.BtnFavoritos.Visible = False
        '
        'LblAvailableQuota
        '
        Me.LblAvailableQuota.AutoSize = True
        Me.LblAvailableQuota.BackColor = System.Drawing.Color.White
        Me.LblAvailableQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblAvailableQuota.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblAvailableQuota.Location = New System.Drawing.Point(509, 12)
        Me.LblAvailableQuota.Name = "LblAvailableQuota"
        Me.LblAvailableQuota.Size = New System.Drawing.Size(65, 15)
        Me.LblAvailableQuota.TabIndex = 12
        Me.LblAvailableQuota.Text = "Disponível"
        '
        'LblUsedQuota
        '
        Me.LblUsedQuota.AutoSize = True
        Me.LblUsedQuota.BackColor = System.Drawing.Color.White
        Me.LblUsedQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblUsedQuota.ForeColor = System.Drawing.Color.Red
        Me.LblUsedQuota.Location = New System.Drawing.Point(295, 12)
        Me.LblUsedQuota.Name = "LblUsedQuota"
        Me.LblUsedQuota.Size = New System.Drawing.Size(135, 15)
        Me.LblUsedQuota.TabIndex = 11
        Me.LblUsedQuota.Text = "Armazenamento usado"
        '
        'LblTotalQuota
        '
        Me.LblTotalQuota.AutoSize = True
        Me.LblTotalQuota.BackColor = System.Drawing.Color.White
        Me.LblTotalQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LblTotalQuota.Location = New System.Drawing.Point(93, 12)
        Me.LblTotalQuota.Name = "LblTotalQuota"
        Me.LblTotalQuota.Size = New System.Drawing.Size(100, 15)
        Me.LblTotalQuota.TabIndex = 10
        Me.LblTotalQuota.Text = "Armazenamento"
        '
        'LblVersaoBeta
        '
        Me.LblVersaoBeta.AutoSize = True
        Me.LblVersaoBeta.Location = New System.Drawing.Point(4, 12)
        Me.LblVersaoBeta.Name = "LblVersaoBeta"
        Me.LblVersaoBeta.Size = New System.Drawing.Size(64, 13)
        Me.LblVersaoBeta.TabIndex = 5
        Me.LblVersaoBeta.Text = "Versão beta"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(79, 46)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(608, 23)
        Me.Panel2.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnHome})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(608, 23)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnHome
        '
        Me.BtnHome.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCriarPasta, Me.btnTransferir, Me.ToolStripSeparator3, Me.btnLixeira, Me.btnLimparLixeira, Me.btnRestaurarLixeira})
        Me.BtnHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnHome.Name = "BtnHome"
        Me.BtnHome.Size = New System.Drawing.Size(52, 20)
        Me.BtnHome.Text = "Início"
        '
        'btnCriarPasta
        '
        Me.btnCriarPasta.Name = "btnCriarPasta"
        Me.btnCriarPasta.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.btnCriarPasta.Size = New System.Drawing.Size(228, 22)
        Me.btnCriarPasta.Text = "Criar pasta aqui"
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
        'btnLixeira
        '
        Me.btnLixeira.Name = "btnLixeira"
        Me.btnLixeira.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.btnLixeira.Size = New System.Drawing.Size(228, 22)
        Me.btnLixeira.Text = "Lixeira"
        '
        'btnLimparLixeira
        '
        Me.btnLimparLixeira.Enabled = False
        Me.btnLimparLixeira.Name = "btnLimparLixeira"
        Me.btnLimparLixeira.Size = New System.Drawing.Size(228, 22)
        Me.btnLimparLixeira.Text = "Limpar Lixeira"
        '
        'btnRestaurarLixeira
        '
        Me.btnRestaurarLixeira.Enabled = False
        Me.btnRestaurarLixeira.Name = "btnRestaurarLixeira"
        Me.btnRestaurarLixeira.Size = New System.Drawing.Size(228, 22)
        Me.btnRestaurarLixeira.Text = "Restaurar Lixeira"
        Me.btnRestaurarLixeira.Visible = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Location = New System.Drawing.Point(693, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel4, 2)
        Me.Panel4.Size = New System.Drawing.Size(102, 66)
        Me.Panel4.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.Panel7)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(1, 1)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel5.Size = New System.Drawing.Size(100, 64)
        Me.Panel5.TabIndex = 17
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Barra2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(1, 29)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel6.Size = New System.Drawing.Size(98, 20)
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
        Me.Barra2.Size = New System.Drawing.Size(94, 16)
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
        Me.Label3.Size = New System.Drawing.Size(98, 2)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = " "
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(1, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 2)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = " "
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Location = New System.Drawing.Point(1, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 4)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "    "
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.Barra1)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(1, 1)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel7.Size = New System.Drawing.Size(98, 20)
        Me.Panel7.TabIndex = 12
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
        Me.Barra1.Size = New System.Drawing.Size(94, 16)
        Me.Barra1.TabIndex = 7
        Me.Barra1.TextoAlignment = System.Drawing.StringAlignment.Near
        Me.Barra1.TextodaBarra = "Usado "
        Me.Barra1.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.Barra1.Value = 0
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.LblRoot)
        Me.Panel3.Controls.Add(Me.ListView1)
        Me.Panel3.Controls.Add(Me.PainelBusca)
        Me.Panel3.Controls.Add(Me.TreeView1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 103)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel3.Size = New System.Drawing.Size(798, 374)
        Me.Panel3.TabIndex = 6
        '
        'LblRoot
        '
        Me.LblRoot.AutoSize = True
        Me.LblRoot.Location = New System.Drawing.Point(42, 74)
        Me.LblRoot.Name = "LblRoot"
        Me.LblRoot.Size = New System.Drawing.Size(0, 13)
        Me.LblRoot.TabIndex = 8
        Me.LblRoot.Visible = False
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Arquivo, Me.Extensao, Me.Data, Me.Tamanho, Me.WebLink})
        Me.ListView1.ContextMenuStrip = Me.Menus
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Listar_Pastas.Header = "Pastas"
        Listar_Pastas.Name = "Pastas"
        Listar_Arquivos.Header = "Arquivos"
        Listar_Arquivos.Name = "Arquivos"
        Me.ListView1.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {Listar_Pastas, Listar_Arquivos})
        Me.ListView1.LargeImageList = Me.Icones_48x48
        Me.ListView1.Location = New System.Drawing.Point(5, 49)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(788, 320)
        Me.ListView1.SmallImageList = Me.Icones_16x16
        Me.ListView1.TabIndex = 6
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
        '
        'Menus
        '
        Me.Menus.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.Menus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirNoNavegadorPadrãoToolStripMenuItem, Me.btnMoverPara, Me.btnCopia, Me.btnRenomear, Me.btnDownload, Me.ToolStripMenuItem1, Me.BtnRemover, Me.btnExcluirLixeira, Me.btnRestaurarArquivo, Me.ToolStripMenuItem2, Me.btnVisualizarIconesGrandes, Me.btnVisualizarIconesPequenos, Me.btnVisualizarLista, Me.btnVisualizarDetalhes})
        Me.Menus.Name = "Menus"
        Me.Menus.Size = New System.Drawing.Size(242, 280)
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
        'btnCopia
        '
        Me.btnCopia.Enabled = False
        Me.btnCopia.Name = "btnCopia"
        Me.btnCopia.Size = New System.Drawing.Size(241, 22)
        Me.btnCopia.Text = "Fazer uma cópia"
        Me.btnCopia.Visible = False
        '
        'btnRenomear
        '
        Me.btnRenomear.Enabled = False
        Me.btnRenomear.Name = "btnRenomear"
        Me.btnRenomear.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.btnRenomear.Size = New System.Drawing.Size(241, 22)
        Me.btnRenomear.Text = "Renomear"
        '
        'btnDownload
        '
        Me.btnDownload.Enabled = False
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.btnDownload.Size = New System.Drawing.Size(241, 22)
        Me.btnDownload.Text = "Fazer download"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(238, 6)
        '
        'BtnRemover
        '
        Me.BtnRemover.Enabled = False
        Me.BtnRemover.Name = "BtnRemover"
        Me.BtnRemover.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.BtnRemover.Size = New System.Drawing.Size(241, 22)
        Me.BtnRemover.Text = "Excluir"
        '
        'btnExcluirLixeira
        '
        Me.btnExcluirLixeira.Enabled = False
        Me.btnExcluirLixeira.Name = "btnExcluirLixeira"
        Me.btnExcluirLixeira.Size = New System.Drawing.Size(241, 22)
        Me.btnExcluirLixeira.Text = "Mover para lixeira"
        Me.btnExcluirLixeira.Visible = False
        '
        'btnRestaurarArquivo
        '
        Me.btnRestaurarArquivo.Enabled = False
        Me.btnRestaurarArquivo.Name = "btnRestaurarArquivo"
        Me.btnRestaurarArquivo.Size = New System.Drawing.Size(241, 22)
        Me.btnRestaurarArquivo.Text = "Restaurar arquivo"
        Me.btnRestaurarArquivo.Visible = False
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
        Me.Icones_48x48.Images.SetKeyName(70, "pasta48x48.png")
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
        Me.Icones_16x16.Images.SetKeyName(70, "pasta_16x16.png")
        '
        'PainelBusca
        '
        Me.PainelBusca.BackColor = System.Drawing.Color.Transparent
        Me.PainelBusca.Controls.Add(Me.txtPesquisar)
        Me.PainelBusca.Controls.Add(Me.BtnProcurar)
        Me.PainelBusca.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelBusca.Location = New System.Drawing.Point(5, 5)
        Me.PainelBusca.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.PainelBusca.Name = "PainelBusca"
        Me.PainelBusca.Size = New System.Drawing.Size(788, 44)
        Me.PainelBusca.TabIndex = 7
        Me.PainelBusca.Visible = False
        '
        'txtPesquisar
        '
        Me.txtPesquisar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                                         Or System.Windows.Forms.AnchorStyles.Left) _
                                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPesquisar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPesquisar.ForeColor = System.Drawing.Color.Gray
        Me.txtPesquisar.Location = New System.Drawing.Point(0, 9)
        Me.txtPesquisar.Name = "txtPesquisar"
        Me.txtPesquisar.Size = New System.Drawing.Size(763, 20)
        Me.txtPesquisar.TabIndex = 3
        Me.txtPesquisar.Text = "Pesquisar no Drive"
        '
        'BtnProcurar
        '
        Me.BtnProcurar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                                           Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProcurar.Image = My.Resources.Resources.procurar16x16
        Me.BtnProcurar.Location = New System.Drawing.Point(769, 12)
        Me.BtnProcurar.Name = "BtnProcurar"
        Me.BtnProcurar.Size = New System.Drawing.Size(16, 16)
        Me.BtnProcurar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnProcurar.TabIndex = 1
        Me.BtnProcurar.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPastaAtual, Me.lblAguarde, Me.LblSoNomePasta})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 477)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(798, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 24
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblPastaAtual
        '
        Me.lblPastaAtual.IsLink = True
        Me.lblPastaAtual.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblPastaAtual.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblPastaAtual.Name = "lblPastaAtual"
        Me.lblPastaAtual.Size = New System.Drawing.Size(0, 17)
        Me.lblPastaAtual.VisitedLinkColor = System.Drawing.Color.Maroon
        '
        'lblAguarde
        '
        Me.lblAguarde.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblAguarde.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblAguarde.Name = "lblAguarde"
        Me.lblAguarde.Size = New System.Drawing.Size(783, 17)
        Me.lblAguarde.Spring = True
        Me.lblAguarde.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSoNomePasta
        '
        Me.LblSoNomePasta.Name = "LblSoNomePasta"
        Me.LblSoNomePasta.Size = New System.Drawing.Size(0, 17)
        Me.LblSoNomePasta.Visible = False
        '
        'Icones_32x32
        '
        Me.Icones_32x32.ImageStream = CType(resources.GetObject("Icones_32x32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icones_32x32.TransparentColor = System.Drawing.Color.Transparent
        Me.Icones_32x32.Images.SetKeyName(0, "folder24x24.png")
        Me.Icones_32x32.Images.SetKeyName(1, "_blank.png")
        Me.Icones_32x32.Images.SetKeyName(2, "_page.png")
        Me.Icones_32x32.Images.SetKeyName(3, "aac.png")
        Me.Icones_32x32.Images.SetKeyName(4, "ai.png")
        Me.Icones_32x32.Images.SetKeyName(5, "aiff.png")
        Me.Icones_32x32.Images.SetKeyName(6, "avi.png")
        Me.Icones_32x32.Images.SetKeyName(7, "bmp.png")
        Me.Icones_32x32.Images.SetKeyName(8, "cpp.png")
        Me.Icones_32x32.Images.SetKeyName(9, "css.png")
        Me.Icones_32x32.Images.SetKeyName(10, "csv.png")
        Me.Icones_32x32.Images.SetKeyName(11, "dat.png")
        Me.Icones_32x32.Images.SetKeyName(12, "dmg.png")
        Me.Icones_32x32.Images.SetKeyName(13, "doc.png")
        Me.Icones_32x32.Images.SetKeyName(14, "dotx.png")
        Me.Icones_32x32.Images.SetKeyName(15, "dwg.png")
        Me.Icones_32x32.Images.SetKeyName(16, "dxf.png")
        Me.Icones_32x32.Images.SetKeyName(17, "eps.png")
        Me.Icones_32x32.Images.SetKeyName(18, "exe.png")
        Me.Icones_32x32.Images.SetKeyName(19, "flv.png")
        Me.Icones_32x32.Images.SetKeyName(20, "folder.png")
        Me.Icones_32x32.Images.SetKeyName(21, "gif.png")
        Me.Icones_32x32.Images.SetKeyName(22, "home.png")
        Me.Icones_32x32.Images.SetKeyName(23, "hpp.png")
        Me.Icones_32x32.Images.SetKeyName(24, "html.png")
        Me.Icones_32x32.Images.SetKeyName(25, "ics.png")
        Me.Icones_32x32.Images.SetKeyName(26, "iso.png")
        Me.Icones_32x32.Images.SetKeyName(27, "java.png")
        Me.Icones_32x32.Images.SetKeyName(28, "jpg.png")
        Me.Icones_32x32.Images.SetKeyName(29, "js.png")
        Me.Icones_32x32.Images.SetKeyName(30, "key.png")
        Me.Icones_32x32.Images.SetKeyName(31, "less.png")
        Me.Icones_32x32.Images.SetKeyName(32, "mid.png")
        Me.Icones_32x32.Images.SetKeyName(33, "mp3.png")
        Me.Icones_32x32.Images.SetKeyName(34, "mp4.png")
        Me.Icones_32x32.Images.SetKeyName(35, "mpg.png")
        Me.Icones_32x32.Images.SetKeyName(36, "odf.png")
        Me.Icones_32x32.Images.SetKeyName(37, "ods.png")
        Me.Icones_32x32.Images.SetKeyName(38, "odt.png")
        Me.Icones_32x32.Images.SetKeyName(39, "otp.png")
        Me.Icones_32x32.Images.SetKeyName(40, "ots.png")
        Me.Icones_32x32.Images.SetKeyName(41, "ott.png")
        Me.Icones_32x32.Images.SetKeyName(42, "pdf.png")
        Me.Icones_32x32.Images.SetKeyName(43, "php.png")
        Me.Icones_32x32.Images.SetKeyName(44, "png.png")
        Me.Icones_32x32.Images.SetKeyName(45, "ppt.png")
        Me.Icones_32x32.Images.SetKeyName(46, "psd.png")
        Me.Icones_32x32.Images.SetKeyName(47, "py.png")
        Me.Icones_32x32.Images.SetKeyName(48, "qt.png")
        Me.Icones_32x32.Images.SetKeyName(49, "rar.png")
        Me.Icones_32x32.Images.SetKeyName(50, "rb.png")
        Me.Icones_32x32.Images.SetKeyName(51, "rtf.png")
        Me.Icones_32x32.Images.SetKeyName(52, "sass.png")
        Me.Icones_32x32.Images.SetKeyName(53, "scss.png")
        Me.Icones_32x32.Images.SetKeyName(54, "spreadsheet.png")
        Me.Icones_32x32.Images.SetKeyName(55, "sql.png")
        Me.Icones_32x32.Images.SetKeyName(56, "tga.png")
        Me.Icones_32x32.Images.SetKeyName(57, "tgz.png")
        Me.Icones_32x32.Images.SetKeyName(58, "tiff.png")
        Me.Icones_32x32.Images.SetKeyName(59, "txt.png")
        Me.Icones_32x32.Images.SetKeyName(60, "wav.png")
        Me.Icones_32x32.Images.SetKeyName(61, "xls.png")
        Me.Icones_32x32.Images.SetKeyName(62, "xlsx.png")
        Me.Icones_32x32.Images.SetKeyName(63, "xml.png")
        Me.Icones_32x32.Images.SetKeyName(64, "yml.png")
        Me.Icones_32x32.Images.SetKeyName(65, "zip.png")
        Me.Icones_32x32.Images.SetKeyName(66, "folder132x32.png")
        Me.Icones_32x32.Images.SetKeyName(67, "folder232x32.png")
        Me.Icones_32x32.Images.SetKeyName(68, "folder332x32.png")
        Me.Icones_32x32.Images.SetKeyName(69, "folder432x32.png")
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
        'FolderBrowser1
        '
        Me.FolderBrowser1.Multiselect = False
        Me.FolderBrowser1.RootFolder = "C:\Users\usuario.exemplo\Desktop"
        Me.FolderBrowser1.Title = "Please select a folder..."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.*"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.SupportMultiDottedExtensions = True
        Me.OpenFileDialog1.Title = "Transferir"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 150
        '
        'frmMegaUpload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "frmMegaUpload"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MegaUpload"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Menus.ResumeLayout(False)
        Me.PainelBusca.ResumeLayout(False)
        Me.PainelBusca.PerformLayout()
        CType(Me.BtnProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
