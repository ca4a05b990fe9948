<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDrive
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Pastas", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Arquivos", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDrive))
        Me.btnProcurar = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnHome = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnCriarPasta = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnTransferir = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnLimparLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRestaurarLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblWebLinkID = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnFechar = New System.Windows.Forms.PictureBox()
        Me.btnDownload1 = New System.Windows.Forms.PictureBox()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SobreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMinimizarFechar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AbrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.MenuTray = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.lblWebLink = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtPesquisar = New System.Windows.Forms.TextBox()
        Me.PainelBusca = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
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
        Me.btnRemover = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnExcluirLixeira = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnRestaurarArquivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVisualizarIconesGrandes = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarIconesPequenos = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarLista = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVisualizarDetalhes = New System.Windows.Forms.ToolStripMenuItem()
        Me.Icones_48x48 = New System.Windows.Forms.ImageList(Me.components)
        Me.Icones_16x16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblAguarde = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPastaAtual = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Foto = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LblAvailableQuota = New System.Windows.Forms.Label()
        Me.LblUsedQuota = New System.Windows.Forms.Label()
        Me.LblTotalQuota = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Barra2 = New SYBEVAN.BarraProgresso()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Barra1 = New SYBEVAN.BarraProgresso()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnInicio = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuCriarPasta = New System.Windows.Forms.ToolStripButton()
        Me.MnuTransferencia = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuLixeira = New System.Windows.Forms.ToolStripSplitButton()
        Me.LimparToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestaurarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.btnProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.btnFechar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDownload1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuTray.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PainelBusca.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Menus.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Foto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnProcurar
        '
        Me.btnProcurar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProcurar.Image = My.Resources.Resources.procurar16x16
        Me.btnProcurar.Location = New System.Drawing.Point(598, 12)
        Me.btnProcurar.Name = "btnProcurar"
        Me.btnProcurar.Size = New System.Drawing.Size(16, 16)
        Me.btnProcurar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnProcurar.TabIndex = 1
        Me.btnProcurar.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnProcurar, "Procurar")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnHome})
        Me.ToolStrip1.Location = New System.Drawing.Point(65, 37)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(747, 25)
        Me.ToolStrip1.TabIndex = 8
        '
        'btnHome
        '
        Me.btnHome.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCriarPasta, Me.btnTransferir, Me.ToolStripSeparator3, Me.btnLixeira, Me.btnLimparLixeira, Me.btnRestaurarLixeira})
        Me.btnHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHome.Name = "btnHome"
        Me.btnHome.Size = New System.Drawing.Size(52, 22)
        Me.btnHome.Text = "Início"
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
        '
        'lblWebLinkID
        '
        Me.lblWebLinkID.AutoSize = True
        Me.lblWebLinkID.Location = New System.Drawing.Point(120, 28)
        Me.lblWebLinkID.Name = "lblWebLinkID"
        Me.lblWebLinkID.Size = New System.Drawing.Size(0, 13)
        Me.lblWebLinkID.TabIndex = 3
        Me.lblWebLinkID.Visible = False
        '
        'btnFechar
        '
        Me.btnFechar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFechar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFechar.Image = My.Resources.Resources.fechar
        Me.btnFechar.Location = New System.Drawing.Point(351, 11)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.Size = New System.Drawing.Size(16, 16)
        Me.btnFechar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnFechar.TabIndex = 2
        Me.btnFechar.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnFechar, "Fechar")
        '
        'btnDownload1
        '
        Me.btnDownload1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDownload1.Image = My.Resources.Resources.download
        Me.btnDownload1.Location = New System.Drawing.Point(331, 11)
        Me.btnDownload1.Name = "btnDownload1"
        Me.btnDownload1.Size = New System.Drawing.Size(14, 17)
        Me.btnDownload1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnDownload1.TabIndex = 1
        Me.btnDownload1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnDownload1, "Transferir")
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(723, 3)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(16, 16)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.BtnFavoritos.TabIndex = 34
        Me.BtnFavoritos.TabStop = False
        Me.ToolTip1.SetToolTip(Me.BtnFavoritos, "Remover tela como favorita")
        Me.BtnFavoritos.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(176, 6)
        '
        'SobreToolStripMenuItem
        '
        Me.SobreToolStripMenuItem.Name = "SobreToolStripMenuItem"
        Me.SobreToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.SobreToolStripMenuItem.Text = "Sobre"
        '
        'mnuMinimizarFechar
        '
        Me.mnuMinimizarFechar.Name = "mnuMinimizarFechar"
        Me.mnuMinimizarFechar.Size = New System.Drawing.Size(179, 22)
        Me.mnuMinimizarFechar.Text = "Minimizar ao fechar"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(176, 6)
        '
        'AbrirToolStripMenuItem
        '
        Me.AbrirToolStripMenuItem.Name = "AbrirToolStripMenuItem"
        Me.AbrirToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AbrirToolStripMenuItem.Text = "Abrir"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(5, 362)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(370, 142)
        Me.WebBrowser1.TabIndex = 11
        '
        'MenuTray
        '
        Me.MenuTray.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuMinimizarFechar, Me.ToolStripSeparator1, Me.SobreToolStripMenuItem})
        Me.MenuTray.Name = "MenuTray"
        Me.MenuTray.Size = New System.Drawing.Size(180, 82)
        '
        'lblWebLink
        '
        Me.lblWebLink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblWebLink.Location = New System.Drawing.Point(4, 11)
        Me.lblWebLink.Name = "lblWebLink"
        Me.lblWebLink.Size = New System.Drawing.Size(260, 17)
        Me.lblWebLink.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.lblWebLinkID)
        Me.Panel2.Controls.Add(Me.btnFechar)
        Me.Panel2.Controls.Add(Me.btnDownload1)
        Me.Panel2.Controls.Add(Me.lblWebLink)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(5, 5)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(371, 42)
        Me.Panel2.TabIndex = 12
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
        Me.txtPesquisar.Size = New System.Drawing.Size(592, 22)
        Me.txtPesquisar.TabIndex = 3
        Me.txtPesquisar.Text = "Pesquisar no Drive"
        '
        'PainelBusca
        '
        Me.PainelBusca.BackColor = System.Drawing.Color.Transparent
        Me.PainelBusca.Controls.Add(Me.txtPesquisar)
        Me.PainelBusca.Controls.Add(Me.btnProcurar)
        Me.PainelBusca.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelBusca.Location = New System.Drawing.Point(5, 5)
        Me.PainelBusca.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.PainelBusca.Name = "PainelBusca"
        Me.PainelBusca.Size = New System.Drawing.Size(617, 44)
        Me.PainelBusca.TabIndex = 5
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 98)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PainelBusca)
        Me.SplitContainer1.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Panel1MinSize = 550
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(1012, 465)
        Me.SplitContainer1.SplitterDistance = 627
        Me.SplitContainer1.TabIndex = 24
        Me.SplitContainer1.Visible = False
        '
        'ListView1
        '
        Me.ListView1.AllowDrop = True
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Arquivo, Me.Extensao, Me.Data, Me.Tamanho, Me.WebLink})
        Me.ListView1.ContextMenuStrip = Me.Menus
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        ListViewGroup3.Header = "Pastas"
        ListViewGroup3.Name = "Pastas"
        ListViewGroup4.Header = "Arquivos"
        ListViewGroup4.Name = "Arquivos"
        Me.ListView1.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup3, ListViewGroup4})
        Me.ListView1.LargeImageList = Me.Icones_48x48
        Me.ListView1.Location = New System.Drawing.Point(5, 49)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(617, 411)
        Me.ListView1.SmallImageList = Me.Icones_16x16
        Me.ListView1.TabIndex = 4
        Me.ListView1.Tag = "root"
        Me.ListView1.UseCompatibleStateImageBehavior = False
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
        Me.Menus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirNoNavegadorPadrãoToolStripMenuItem, Me.btnMoverPara, Me.btnCopia, Me.btnRenomear, Me.btnDownload, Me.ToolStripMenuItem1, Me.btnRemover, Me.btnExcluirLixeira, Me.btnRestaurarArquivo, Me.ToolStripMenuItem2, Me.btnVisualizarIconesGrandes, Me.btnVisualizarIconesPequenos, Me.btnVisualizarLista, Me.btnVisualizarDetalhes})
        Me.Menus.Name = "Menus"
        Me.Menus.Size = New System.Drawing.Size(242, 302)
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
        '
        'btnRenomear
        '
        Me.btnRenomear.Enabled = False
        Me.btnRenomear.Name = "btnRenomear"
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
        'btnRemover
        '
        Me.btnRemover.Enabled = False
        Me.btnRemover.Name = "btnRemover"
        Me.btnRemover.Size = New System.Drawing.Size(241, 22)
        Me.btnRemover.Text = "Excluir"
        '
        'btnExcluirLixeira
        '
        Me.btnExcluirLixeira.Enabled = False
        Me.btnExcluirLixeira.Name = "btnExcluirLixeira"
        Me.btnExcluirLixeira.Size = New System.Drawing.Size(241, 22)
        Me.btnExcluirLixeira.Text = "Mover para lixeira"
        '
        'btnRestaurarArquivo
        '
        Me.btnRestaurarArquivo.Enabled = False
        Me.btnRestaurarArquivo.Name = "btnRestaurarArquivo"
        Me.btnRestaurarArquivo.Size = New System.Drawing.Size(241, 22)
        Me.btnRestaurarArquivo.Text = "Restaurar arquivo"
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
        'lblAguarde
        '
        Me.lblAguarde.Name = "lblAguarde"
        Me.lblAguarde.Size = New System.Drawing.Size(0, 17)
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
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPastaAtual, Me.lblAguarde})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 563)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1012, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 23
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "folderblackgoogledrive_92937.png")
        Me.ImageList1.Images.SetKeyName(1, "doc.png")
        Me.ImageList1.Images.SetKeyName(2, "xls.png")
        Me.ImageList1.Images.SetKeyName(3, "ppt.png")
        Me.ImageList1.Images.SetKeyName(4, "img.png")
        Me.ImageList1.Images.SetKeyName(5, "pdf.png")
        Me.ImageList1.Images.SetKeyName(6, "outros.png")
        Me.ImageList1.Images.SetKeyName(7, "video.png")
        Me.ImageList1.Images.SetKeyName(8, "music.png")
        Me.ImageList1.Images.SetKeyName(9, "compactado.png")
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(327, 482)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(143, 23)
        Me.Button8.TabIndex = 14
        Me.Button8.Text = "Listar"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 150
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "*.*"
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.SupportMultiDottedExtensions = True
        Me.OpenFileDialog1.Title = "Transferir Arquivo"
        '
        'ListBox1
        '
        Me.ListBox1.ColumnWidth = 300
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(804, 460)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.ScrollAlwaysVisible = True
        Me.ListBox1.Size = New System.Drawing.Size(134, 56)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 21
        Me.ListBox1.Visible = False
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(169, 482)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(143, 23)
        Me.Button7.TabIndex = 20
        Me.Button7.Text = "Excluir arquivo"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Location = New System.Drawing.Point(20, 482)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(143, 23)
        Me.Button6.TabIndex = 19
        Me.Button6.Text = "Fazer Download"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(625, 453)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(143, 23)
        Me.Button5.TabIndex = 18
        Me.Button5.Text = "Fazer Upload"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Location = New System.Drawing.Point(476, 453)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(143, 23)
        Me.Button4.TabIndex = 17
        Me.Button4.Text = "Excluir Diretório"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(327, 453)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(143, 23)
        Me.Button3.TabIndex = 16
        Me.Button3.Text = "Criar Diretório"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(20, 453)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(143, 23)
        Me.Button2.TabIndex = 15
        Me.Button2.Text = "Listar Paginando"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(169, 453)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(143, 23)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Listar"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.googledrive
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.TableLayoutPanel1.SetRowSpan(Me.PictureBox1, 2)
        Me.PictureBox1.Size = New System.Drawing.Size(59, 56)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 133.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1012, 97)
        Me.TableLayoutPanel1.TabIndex = 25
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Foto)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(815, 3)
        Me.Panel1.Name = "Panel1"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel1, 2)
        Me.Panel1.Size = New System.Drawing.Size(61, 56)
        Me.Panel1.TabIndex = 13
        '
        'Foto
        '
        Me.Foto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Foto.Location = New System.Drawing.Point(0, 13)
        Me.Foto.Name = "Foto"
        Me.Foto.Size = New System.Drawing.Size(61, 43)
        Me.Foto.TabIndex = 1
        Me.Foto.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Beta"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BtnFavoritos)
        Me.Panel3.Controls.Add(Me.LblAvailableQuota)
        Me.Panel3.Controls.Add(Me.LblUsedQuota)
        Me.Panel3.Controls.Add(Me.LblTotalQuota)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(68, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(741, 31)
        Me.Panel3.TabIndex = 14
        '
        'LblAvailableQuota
        '
        Me.LblAvailableQuota.AutoSize = True
        Me.LblAvailableQuota.BackColor = System.Drawing.Color.White
        Me.LblAvailableQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAvailableQuota.ForeColor = System.Drawing.Color.SteelBlue
        Me.LblAvailableQuota.Location = New System.Drawing.Point(510, 3)
        Me.LblAvailableQuota.Name = "LblAvailableQuota"
        Me.LblAvailableQuota.Size = New System.Drawing.Size(65, 15)
        Me.LblAvailableQuota.TabIndex = 15
        Me.LblAvailableQuota.Text = "Disponível"
        '
        'LblUsedQuota
        '
        Me.LblUsedQuota.AutoSize = True
        Me.LblUsedQuota.BackColor = System.Drawing.Color.White
        Me.LblUsedQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUsedQuota.ForeColor = System.Drawing.Color.Red
        Me.LblUsedQuota.Location = New System.Drawing.Point(230, 3)
        Me.LblUsedQuota.Name = "LblUsedQuota"
        Me.LblUsedQuota.Size = New System.Drawing.Size(135, 15)
        Me.LblUsedQuota.TabIndex = 14
        Me.LblUsedQuota.Text = "Armazenamento usado"
        '
        'LblTotalQuota
        '
        Me.LblTotalQuota.AutoSize = True
        Me.LblTotalQuota.BackColor = System.Drawing.Color.White
        Me.LblTotalQuota.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotalQuota.Location = New System.Drawing.Point(3, 3)
        Me.LblTotalQuota.Name = "LblTotalQuota"
        Me.LblTotalQuota.Size = New System.Drawing.Size(100, 15)
        Me.LblTotalQuota.TabIndex = 13
        Me.LblTotalQuota.Text = "Armazenamento"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(882, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Padding = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel4, 2)
        Me.Panel4.Size = New System.Drawing.Size(127, 56)
        Me.Panel4.TabIndex = 15
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.Barra2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(1, 29)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel6.Size = New System.Drawing.Size(125, 20)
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
        Me.Barra2.Size = New System.Drawing.Size(121, 16)
        Me.Barra2.TabIndex = 8
        Me.Barra2.TextoAlignment = System.Drawing.StringAlignment.Near
        Me.Barra2.TextodaBarra = "Disponível "
        Me.Barra2.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.Barra2.Value = 0
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(1, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 2)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = " "
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(1, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 2)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = " "
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Location = New System.Drawing.Point(1, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 4)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "    "
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.Barra1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(1, 1)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel5.Size = New System.Drawing.Size(125, 20)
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
        Me.Barra1.Size = New System.Drawing.Size(121, 16)
        Me.Barra1.TabIndex = 7
        Me.Barra1.TextoAlignment = System.Drawing.StringAlignment.Near
        Me.Barra1.TextodaBarra = "Usado "
        Me.Barra1.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.Barra1.Value = 0
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip2, 4)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnInicio, Me.ToolStripSeparator5, Me.MnuCriarPasta, Me.MnuTransferencia, Me.ToolStripSeparator4, Me.MnuLixeira})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 62)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1012, 31)
        Me.ToolStrip2.TabIndex = 16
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
        'MnuLixeira
        '
        Me.MnuLixeira.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MnuLixeira.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LimparToolStripMenuItem, Me.RestaurarToolStripMenuItem})
        Me.MnuLixeira.Image = My.Resources.Resources.lixeiravazia22x22
        Me.MnuLixeira.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MnuLixeira.Name = "MnuLixeira"
        Me.MnuLixeira.Size = New System.Drawing.Size(40, 28)
        Me.MnuLixeira.Text = "Exibir arquivos na lixeira"
        '
        'LimparToolStripMenuItem
        '
        Me.LimparToolStripMenuItem.Enabled = False
        Me.LimparToolStripMenuItem.Name = "LimparToolStripMenuItem"
        Me.LimparToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LimparToolStripMenuItem.Text = "Limpar"
        '
        'RestaurarToolStripMenuItem
        '
        Me.RestaurarToolStripMenuItem.Enabled = False
        Me.RestaurarToolStripMenuItem.Name = "RestaurarToolStripMenuItem"
        Me.RestaurarToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RestaurarToolStripMenuItem.Text = "Restaurar"
        '
        'FrmDrive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(1014, 586)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmDrive"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FrmDrive"
        CType(Me.btnProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.btnFechar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDownload1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuTray.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PainelBusca.ResumeLayout(False)
        Me.PainelBusca.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Menus.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Foto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnProcurar As PictureBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnHome As ToolStripSplitButton
    Friend WithEvents btnCriarPasta As ToolStripMenuItem
    Friend WithEvents btnTransferir As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents btnLixeira As ToolStripMenuItem
    Friend WithEvents btnLimparLixeira As ToolStripMenuItem
    Friend WithEvents btnRestaurarLixeira As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents lblWebLinkID As Label
    Friend WithEvents btnFechar As PictureBox
    Friend WithEvents btnDownload1 As PictureBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SobreToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuMinimizarFechar As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents AbrirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents MenuTray As ContextMenuStrip
    Friend WithEvents lblWebLink As LinkLabel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents txtPesquisar As TextBox
    Friend WithEvents PainelBusca As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ListView1 As ListView
    Friend WithEvents Arquivo As ColumnHeader
    Friend WithEvents Extensao As ColumnHeader
    Friend WithEvents Data As ColumnHeader
    Friend WithEvents Tamanho As ColumnHeader
    Friend WithEvents WebLink As ColumnHeader
    Friend WithEvents Menus As ContextMenuStrip
    Friend WithEvents AbrirNoNavegadorPadrãoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnMoverPara As ToolStripMenuItem
    Friend WithEvents btnCopia As ToolStripMenuItem
    Friend WithEvents btnRenomear As ToolStripMenuItem
    Friend WithEvents btnDownload As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents btnRemover As ToolStripMenuItem
    Friend WithEvents btnExcluirLixeira As ToolStripMenuItem
    Friend WithEvents btnRestaurarArquivo As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents btnVisualizarIconesGrandes As ToolStripMenuItem
    Friend WithEvents btnVisualizarIconesPequenos As ToolStripMenuItem
    Friend WithEvents btnVisualizarLista As ToolStripMenuItem
    Friend WithEvents btnVisualizarDetalhes As ToolStripMenuItem
    Friend WithEvents lblAguarde As ToolStripStatusLabel
    Friend WithEvents lblPastaAtual As ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Button8 As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents Button7 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Foto As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents LblAvailableQuota As Label
    Friend WithEvents LblUsedQuota As Label
    Friend WithEvents LblTotalQuota As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Barra2 As BarraProgresso
    Friend WithEvents Label2 As Label
    Friend WithEvents Barra1 As BarraProgresso
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents BtnFavoritos As PictureBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents MnuCriarPasta As ToolStripButton
    Friend WithEvents MnuTransferencia As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents MnuLixeira As ToolStripSplitButton
    Friend WithEvents LimparToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RestaurarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BtnInicio As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents Icones_16x16 As ImageList
    Friend WithEvents Icones_48x48 As ImageList
End Class
