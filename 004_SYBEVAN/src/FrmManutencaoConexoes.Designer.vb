<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmManutencaoConexoes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmManutencaoConexoes))
        Dim PenData1 As BrightIdeasSoftware.PenData = New BrightIdeasSoftware.PenData()
        Dim SolidBrushData1 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData2 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim PenData2 As BrightIdeasSoftware.PenData = New BrightIdeasSoftware.PenData()
        Dim SolidBrushData3 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData4 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData5 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData6 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData7 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim PenData3 As BrightIdeasSoftware.PenData = New BrightIdeasSoftware.PenData()
        Dim SolidBrushData8 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData9 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Dim SolidBrushData10 As BrightIdeasSoftware.SolidBrushData = New BrightIdeasSoftware.SolidBrushData()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListaImagens64x64 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListaImagens24x24 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnVoltar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.GrupoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComputadoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImpressorasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispositivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnEditar = New System.Windows.Forms.ToolStripButton()
        Me.BtnExcluir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnMover = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnFavoritos = New System.Windows.Forms.ToolStripButton()
        Me.BtnPrevisualizar = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblNomeGrupo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListaImagens16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.printPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.listViewPrinter1 = New BrightIdeasSoftware.ListViewPrinter()
        Me.PainelImpressora = New System.Windows.Forms.Panel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnConfiguraImpressora = New System.Windows.Forms.ToolStripButton()
        Me.BtnImprimir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PainelImpressora.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.AllowColumnReorder = True
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelEdit = True
        Me.ListView1.LargeImageList = Me.ListaImagens64x64
        Me.ListView1.Location = New System.Drawing.Point(0, 31)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(576, 481)
        Me.ListView1.SmallImageList = Me.ListaImagens24x24
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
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
        Me.ListaImagens64x64.Images.SetKeyName(40, "dynamics64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(41, "foco64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(42, "metadados64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(43, "microsoftwindows64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(44, "rdp64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(45, "totvs64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(46, "dynamics64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(47, "foco64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(48, "metadados64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(49, "microsoftwindows64x64.png")
        Me.ListaImagens64x64.Images.SetKeyName(50, "rdp64x64.png")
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
        Me.ListaImagens24x24.Images.SetKeyName(41, "dynamics24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(42, "foco24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(43, "metadados24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(44, "microsoftwindows24x24.png")
        Me.ListaImagens24x24.Images.SetKeyName(45, "rdp24x24.png")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "conexao128x128.png")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "redeon.png")
        Me.ImageList1.Images.SetKeyName(1, "computador_conectado.png")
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
        Me.ImageList1.Images.SetKeyName(29, "webcam64x64.png")
        Me.ImageList1.Images.SetKeyName(30, "windows64x64.png")
        Me.ImageList1.Images.SetKeyName(31, "wireless64x64.png")
        Me.ImageList1.Images.SetKeyName(32, "impressoraok64x64.png")
        Me.ImageList1.Images.SetKeyName(33, "printofline16x16.png")
        Me.ImageList1.Images.SetKeyName(34, "printonline16x16.png")
        Me.ImageList1.Images.SetKeyName(35, "cancelar16x16.png")
        Me.ImageList1.Images.SetKeyName(36, "error_black_16x16.png")
        Me.ImageList1.Images.SetKeyName(37, "error16x16.png")
        Me.ImageList1.Images.SetKeyName(38, "computador_conectado_offline.png")
        Me.ImageList1.Images.SetKeyName(39, "print-accept16x16.png")
        Me.ImageList1.Images.SetKeyName(40, "print-delete16x16.png")
        Me.ImageList1.Images.SetKeyName(41, "print-delete216x16.png")
        Me.ImageList1.Images.SetKeyName(42, "print-error16x16.png")
        Me.ImageList1.Images.SetKeyName(43, "dropbox24x24.png")
        Me.ImageList1.Images.SetKeyName(44, "googledrive24x24.png")
        Me.ImageList1.Images.SetKeyName(45, "onedrive24x24.png")
        Me.ImageList1.Images.SetKeyName(46, "cloud24x24.png")
        Me.ImageList1.Images.SetKeyName(47, "amazon64x64.png")
        Me.ImageList1.Images.SetKeyName(48, "chrome64x64.png")
        Me.ImageList1.Images.SetKeyName(49, "email64x64.png")
        Me.ImageList1.Images.SetKeyName(50, "firefox64x64.png")
        Me.ImageList1.Images.SetKeyName(51, "gmail64x64.png")
        Me.ImageList1.Images.SetKeyName(52, "iexplorer64x64.png")
        Me.ImageList1.Images.SetKeyName(53, "opera64x64.png")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnVoltar, Me.ToolStripSeparator1, Me.ToolStripDropDownButton1, Me.BtnEditar, Me.BtnExcluir, Me.ToolStripSeparator2, Me.BtnMover, Me.ToolStripSeparator3, Me.BtnFavoritos, Me.BtnPrevisualizar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1049, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnVoltar
        '
        Me.BtnVoltar.Enabled = False
        Me.BtnVoltar.Image = My.Resources.Resources.arrow_left
        Me.BtnVoltar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnVoltar.Name = "BtnVoltar"
        Me.BtnVoltar.Size = New System.Drawing.Size(65, 28)
        Me.BtnVoltar.Tag = "10002"
        Me.BtnVoltar.Text = "Voltar"
        Me.BtnVoltar.ToolTipText = "Voltar 1 nível"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrupoToolStripMenuItem, Me.ComputadoresToolStripMenuItem, Me.ImpressorasToolStripMenuItem, Me.DispositivosToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.novo24x241
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(77, 28)
        Me.ToolStripDropDownButton1.Tag = "10003"
        Me.ToolStripDropDownButton1.Text = "Incluir"
        '
        'GrupoToolStripMenuItem
        '
        Me.GrupoToolStripMenuItem.Enabled = False
        Me.GrupoToolStripMenuItem.Image = My.Resources.Resources.add_folder_24x24
        Me.GrupoToolStripMenuItem.Name = "GrupoToolStripMenuItem"
        Me.GrupoToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.GrupoToolStripMenuItem.Tag = "10006"
        Me.GrupoToolStripMenuItem.Text = "Grupo"
        '
        'ComputadoresToolStripMenuItem
        '
        Me.ComputadoresToolStripMenuItem.Enabled = False
        Me.ComputadoresToolStripMenuItem.Image = My.Resources.Resources.add_computer_24x24
        Me.ComputadoresToolStripMenuItem.Name = "ComputadoresToolStripMenuItem"
        Me.ComputadoresToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.ComputadoresToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.ComputadoresToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ComputadoresToolStripMenuItem.Tag = "10007"
        Me.ComputadoresToolStripMenuItem.Text = "Computadores"
        '
        'ImpressorasToolStripMenuItem
        '
        Me.ImpressorasToolStripMenuItem.Enabled = False
        Me.ImpressorasToolStripMenuItem.Image = My.Resources.Resources.add_printer_24x24
        Me.ImpressorasToolStripMenuItem.Name = "ImpressorasToolStripMenuItem"
        Me.ImpressorasToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.ImpressorasToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ImpressorasToolStripMenuItem.Tag = "10008"
        Me.ImpressorasToolStripMenuItem.Text = "Impressoras"
        '
        'DispositivosToolStripMenuItem
        '
        Me.DispositivosToolStripMenuItem.Enabled = False
        Me.DispositivosToolStripMenuItem.Image = My.Resources.Resources.add_cloud_24x24
        Me.DispositivosToolStripMenuItem.Name = "DispositivosToolStripMenuItem"
        Me.DispositivosToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.DispositivosToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.DispositivosToolStripMenuItem.Tag = "10009"
        Me.DispositivosToolStripMenuItem.Text = "Dispositivos"
        '
        'BtnEditar
        '
        Me.BtnEditar.Enabled = False
        Me.BtnEditar.Image = My.Resources.Resources.editar24x24
        Me.BtnEditar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnEditar.Name = "BtnEditar"
        Me.BtnEditar.Size = New System.Drawing.Size(65, 28)
        Me.BtnEditar.Tag = "10004"
        Me.BtnEditar.Text = "Editar"
        '
        'BtnExcluir
        '
        Me.BtnExcluir.Enabled = False
        Me.BtnExcluir.Image = My.Resources.Resources.excluir24x24
        Me.BtnExcluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExcluir.Name = "BtnExcluir"
        Me.BtnExcluir.Size = New System.Drawing.Size(70, 28)
        Me.BtnExcluir.Tag = "10005"
        Me.BtnExcluir.Text = "Excluir"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'BtnMover
        '
        Me.BtnMover.Enabled = False
        Me.BtnMover.Image = My.Resources.Resources.mover16x16
        Me.BtnMover.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnMover.Name = "BtnMover"
        Me.BtnMover.Size = New System.Drawing.Size(69, 28)
        Me.BtnMover.Tag = "10010"
        Me.BtnMover.Text = "Mover"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Enabled = False
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(83, 28)
        Me.BtnFavoritos.Tag = "10011"
        Me.BtnFavoritos.Text = "Favoritos"
        '
        'BtnPrevisualizar
        '
        Me.BtnPrevisualizar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPrevisualizar.Image = CType(resources.GetObject("BtnPrevisualizar.Image"), System.Drawing.Image)
        Me.BtnPrevisualizar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPrevisualizar.Name = "BtnPrevisualizar"
        Me.BtnPrevisualizar.Size = New System.Drawing.Size(28, 28)
        Me.BtnPrevisualizar.Text = "ToolStripButton1"
        Me.BtnPrevisualizar.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblNomeGrupo})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 512)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1049, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LblNomeGrupo
        '
        Me.LblNomeGrupo.Name = "LblNomeGrupo"
        Me.LblNomeGrupo.Size = New System.Drawing.Size(0, 17)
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
        'printPreviewControl1
        '
        Me.printPreviewControl1.AutoZoom = False
        Me.printPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printPreviewControl1.Document = Me.listViewPrinter1
        Me.printPreviewControl1.Location = New System.Drawing.Point(0, 31)
        Me.printPreviewControl1.Name = "printPreviewControl1"
        Me.printPreviewControl1.Size = New System.Drawing.Size(473, 450)
        Me.printPreviewControl1.TabIndex = 9
        Me.printPreviewControl1.Zoom = 0.4072727272727273R
        '
        'listViewPrinter1
        '
        SolidBrushData1.Color = System.Drawing.Color.Black
        PenData1.Brush = SolidBrushData1
        Me.listViewPrinter1.CellFormat.AllBorderPenData = PenData1
        Me.listViewPrinter1.CellFormat.BottomBorderPenData = PenData1
        Me.listViewPrinter1.CellFormat.CanWrap = True
        Me.listViewPrinter1.CellFormat.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.listViewPrinter1.CellFormat.LeftBorderPenData = PenData1
        Me.listViewPrinter1.CellFormat.RightBorderPenData = PenData1
        SolidBrushData2.Color = System.Drawing.Color.Black
        Me.listViewPrinter1.CellFormat.TextBrushData = SolidBrushData2
        Me.listViewPrinter1.CellFormat.TopBorderPenData = PenData1
        Me.listViewPrinter1.Footer = "{1}" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(9) & "Página #{0}"
        Me.listViewPrinter1.FooterFormat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic)
        SolidBrushData3.Color = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        PenData2.Brush = SolidBrushData3
        PenData2.Width = 10.0!
        Me.listViewPrinter1.GroupHeaderFormat.AllBorderPenData = PenData2
        SolidBrushData4.Color = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.listViewPrinter1.GroupHeaderFormat.BackgroundBrushData = SolidBrushData4
        Me.listViewPrinter1.GroupHeaderFormat.BottomBorderPenData = PenData2
        Me.listViewPrinter1.GroupHeaderFormat.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.listViewPrinter1.GroupHeaderFormat.LeftBorderPenData = PenData2
        Me.listViewPrinter1.GroupHeaderFormat.RightBorderPenData = PenData2
        SolidBrushData5.Color = System.Drawing.Color.Black
        Me.listViewPrinter1.GroupHeaderFormat.TextBrushData = SolidBrushData5
        Me.listViewPrinter1.GroupHeaderFormat.TopBorderPenData = PenData2
        Me.listViewPrinter1.Header = ""
        SolidBrushData6.Color = System.Drawing.Color.White
        Me.listViewPrinter1.HeaderFormat.BackgroundBrushData = SolidBrushData6
        Me.listViewPrinter1.HeaderFormat.Font = New System.Drawing.Font("Arial", 16.0!)
        SolidBrushData7.Color = System.Drawing.Color.Black
        Me.listViewPrinter1.HeaderFormat.TextBrushData = SolidBrushData7
        SolidBrushData8.Color = System.Drawing.Color.Black
        PenData3.Brush = SolidBrushData8
        Me.listViewPrinter1.ListHeaderFormat.AllBorderPenData = PenData3
        SolidBrushData9.Color = System.Drawing.Color.White
        Me.listViewPrinter1.ListHeaderFormat.BackgroundBrushData = SolidBrushData9
        Me.listViewPrinter1.ListHeaderFormat.BottomBorderPenData = PenData3
        Me.listViewPrinter1.ListHeaderFormat.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.listViewPrinter1.ListHeaderFormat.LeftBorderPenData = PenData3
        Me.listViewPrinter1.ListHeaderFormat.RightBorderPenData = PenData3
        SolidBrushData10.Color = System.Drawing.Color.Black
        Me.listViewPrinter1.ListHeaderFormat.TextBrushData = SolidBrushData10
        Me.listViewPrinter1.ListHeaderFormat.TopBorderPenData = PenData3
        Me.listViewPrinter1.ListView = Me.ListView1
        Me.listViewPrinter1.Watermark = ""
        Me.listViewPrinter1.WatermarkColor = System.Drawing.Color.Red
        '
        'PainelImpressora
        '
        Me.PainelImpressora.Controls.Add(Me.printPreviewControl1)
        Me.PainelImpressora.Controls.Add(Me.ToolStrip2)
        Me.PainelImpressora.Dock = System.Windows.Forms.DockStyle.Right
        Me.PainelImpressora.Location = New System.Drawing.Point(576, 31)
        Me.PainelImpressora.Name = "PainelImpressora"
        Me.PainelImpressora.Size = New System.Drawing.Size(473, 481)
        Me.PainelImpressora.TabIndex = 10
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnConfiguraImpressora, Me.BtnImprimir, Me.ToolStripDropDownButton2})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(5, 0, 1, 0)
        Me.ToolStrip2.Size = New System.Drawing.Size(473, 31)
        Me.ToolStrip2.TabIndex = 10
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnConfiguraImpressora
        '
        Me.BtnConfiguraImpressora.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnConfiguraImpressora.Image = My.Resources.Resources.preferencias_preto24x24
        Me.BtnConfiguraImpressora.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnConfiguraImpressora.Name = "BtnConfiguraImpressora"
        Me.BtnConfiguraImpressora.Size = New System.Drawing.Size(28, 28)
        Me.BtnConfiguraImpressora.Text = "ToolStripButton3"
        '
        'BtnImprimir
        '
        Me.BtnImprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnImprimir.Image = My.Resources.Resources.impressora124x24
        Me.BtnImprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnImprimir.Name = "BtnImprimir"
        Me.BtnImprimir.Size = New System.Drawing.Size(28, 28)
        Me.BtnImprimir.Text = "ToolStripButton2"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.ToolStripDropDownButton2.Image = My.Resources.Resources.zoom24x24
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(37, 28)
        Me.ToolStripDropDownButton2.Text = "Zoom"
        '
        'AutoToolStripMenuItem
        '
        Me.AutoToolStripMenuItem.Name = "AutoToolStripMenuItem"
        Me.AutoToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.AutoToolStripMenuItem.Text = "Auto"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem2.Text = "200%"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem3.Text = "100%"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripMenuItem4.Text = "50%"
        '
        'FrmManutencaoConexoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1049, 534)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.PainelImpressora)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.KeyPreview = True
        Me.Name = "FrmManutencaoConexoes"
        Me.Opacity = 0.9R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Manutenção"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PainelImpressora.ResumeLayout(False)
        Me.PainelImpressora.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents BtnVoltar As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents BtnEditar As ToolStripButton
    Friend WithEvents BtnExcluir As ToolStripButton
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ImageList2 As ImageList
    Friend WithEvents LblNomeGrupo As ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents GrupoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ComputadoresToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImpressorasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DispositivosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents BtnMover As ToolStripButton
    Friend WithEvents ListaImagens16x16 As ImageList
    Friend WithEvents ListaImagens24x24 As ImageList
    Friend WithEvents ListaImagens64x64 As ImageList
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents BtnFavoritos As ToolStripButton
    Private WithEvents printPreviewControl1 As PrintPreviewControl
    Private WithEvents listViewPrinter1 As BrightIdeasSoftware.ListViewPrinter
    Friend WithEvents BtnPrevisualizar As ToolStripButton
    Friend WithEvents PainelImpressora As Panel
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents BtnConfiguraImpressora As ToolStripButton
    Friend WithEvents BtnImprimir As ToolStripButton
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    Friend WithEvents AutoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
End Class
