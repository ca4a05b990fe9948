Partial Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditorSQL))
        Me.DivisorTelasPrincipal = New System.Windows.Forms.SplitContainer()
        Me.TvTabelas = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblNoClicado = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PainelConexaoBanco = New System.Windows.Forms.Panel()
        Me.TxtProcurarTabela = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnDataBaseConfig = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnAbrirConexaoBanco = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ControleTabSQL = New System.Windows.Forms.TabControl()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.BtnQueryNovo = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryAbrir = New System.Windows.Forms.ToolStripSplitButton()
        Me.BtnQuerySalvar = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SalvarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvarComoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnQueryImprimir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnQueryExecutar = New System.Windows.Forms.ToolStripButton()
        Me.BtnParar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnQueryRecortar = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryCopiar = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryColar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtHighlightCurrentLine = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryTexto = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnGoogle = New System.Windows.Forms.ToolStripButton()
        Me.BtnQueryProcurar = New System.Windows.Forms.ToolStripButton()
        Me.BtnQuerySubstituir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnIrPara = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.BookmarkPlusButton = New System.Windows.Forms.ToolStripButton()
        Me.BookmarkMinusButton = New System.Windows.Forms.ToolStripButton()
        Me.GotoButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnExcluirTodasAbas = New System.Windows.Forms.ToolStripButton()
        Me.BtnAbaSelecionada = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnLogCompleto = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnFecharAbaAtiva = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnFecharTodasAbas = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnFecharTodasAbasExcetoAtiva = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnPropriedades = New System.Windows.Forms.ToolStripButton()
        Me.MenuGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BtnMenuGridCopiar = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnMenuGridCopiarTudo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnMenuGridSelecionar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnMenuGridExportar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportarEmSQLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvarDialogo = New System.Windows.Forms.SaveFileDialog()
        Me.AbrirDialogo = New System.Windows.Forms.OpenFileDialog()
        Me.MenuTabelas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AbrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuDetalhes = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditarTabelaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnRenomearTabela = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnExcluirTabela = New System.Windows.Forms.ToolStripMenuItem()
        Me.BtnAtualizarTabela = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectTop1000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CriarScriptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CREATETABLEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DROPTABLEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SELECTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.INSERTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UPDATEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DELETEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuArvore = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExpandirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContrairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip6 = New System.Windows.Forms.StatusStrip()
        Me.LblTipoConexaoConectada = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtServidores = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnBancos = New System.Windows.Forms.ToolStripSplitButton()
        Me.LblBancoConectado = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblPrevilegio = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblAutenticacao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.copyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.selectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.undoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.redoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.autoIndentSelectedTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilAutocomplete = New System.Windows.Forms.ImageList(Me.components)
        Me.TsFiles = New System.Windows.Forms.ListBox()
        Me.PainelPrincipal = New System.Windows.Forms.Panel()
        CType(Me.DivisorTelasPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DivisorTelasPrincipal.Panel1.SuspendLayout()
        Me.DivisorTelasPrincipal.Panel2.SuspendLayout()
        Me.DivisorTelasPrincipal.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.PainelConexaoBanco.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.MenuGrid.SuspendLayout()
        Me.MenuTabelas.SuspendLayout()
        Me.MenuArvore.SuspendLayout()
        Me.StatusStrip6.SuspendLayout()
        Me.cmMain.SuspendLayout()
        Me.PainelPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'DivisorTelasPrincipal
        '
        Me.DivisorTelasPrincipal.BackColor = System.Drawing.Color.White
        Me.DivisorTelasPrincipal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DivisorTelasPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DivisorTelasPrincipal.IsSplitterFixed = True
        Me.DivisorTelasPrincipal.Location = New System.Drawing.Point(5, 5)
        Me.DivisorTelasPrincipal.Margin = New System.Windows.Forms.Padding(5)
        Me.DivisorTelasPrincipal.Name = "DivisorTelasPrincipal"
        '
        'DivisorTelasPrincipal.Panel1
        '
        Me.DivisorTelasPrincipal.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DivisorTelasPrincipal.Panel1.Controls.Add(Me.TvTabelas)
        Me.DivisorTelasPrincipal.Panel1.Controls.Add(Me.StatusStrip1)
        Me.DivisorTelasPrincipal.Panel1.Controls.Add(Me.PainelConexaoBanco)
        Me.DivisorTelasPrincipal.Panel1.Padding = New System.Windows.Forms.Padding(5, 0, 4, 0)
        Me.DivisorTelasPrincipal.Panel1MinSize = 180
        '
        'DivisorTelasPrincipal.Panel2
        '
        Me.DivisorTelasPrincipal.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.DivisorTelasPrincipal.Panel2.Controls.Add(Me.ControleTabSQL)
        Me.DivisorTelasPrincipal.Panel2.Controls.Add(Me.ToolStrip2)
        Me.DivisorTelasPrincipal.Size = New System.Drawing.Size(888, 567)
        Me.DivisorTelasPrincipal.SplitterDistance = 180
        Me.DivisorTelasPrincipal.SplitterWidth = 5
        Me.DivisorTelasPrincipal.TabIndex = 0
        '
        'TvTabelas
        '
        Me.TvTabelas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TvTabelas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TvTabelas.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TvTabelas.ImageIndex = 0
        Me.TvTabelas.ImageList = Me.ImageList1
        Me.TvTabelas.Location = New System.Drawing.Point(5, 59)
        Me.TvTabelas.Margin = New System.Windows.Forms.Padding(5)
        Me.TvTabelas.Name = "TvTabelas"
        Me.TvTabelas.SelectedImageIndex = 0
        Me.TvTabelas.ShowNodeToolTips = True
        Me.TvTabelas.Size = New System.Drawing.Size(169, 484)
        Me.TvTabelas.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "banco16x16.png")
        Me.ImageList1.Images.SetKeyName(1, "abrir16x16.png")
        Me.ImageList1.Images.SetKeyName(2, "novatabela16x16.png")
        Me.ImageList1.Images.SetKeyName(3, "visao16x16.png")
        Me.ImageList1.Images.SetKeyName(4, "index16x16.png")
        Me.ImageList1.Images.SetKeyName(5, "excluirtabela16x16.png")
        Me.ImageList1.Images.SetKeyName(6, "atualizar16x16.png")
        Me.ImageList1.Images.SetKeyName(7, "procedure16x16.png")
        Me.ImageList1.Images.SetKeyName(8, "campos16x16.png")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblNoClicado})
        Me.StatusStrip1.Location = New System.Drawing.Point(5, 543)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(169, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 7
        '
        'LblNoClicado
        '
        Me.LblNoClicado.BackColor = System.Drawing.Color.Transparent
        Me.LblNoClicado.Image = My.Resources.Resources.novatabela16x16
        Me.LblNoClicado.Name = "LblNoClicado"
        Me.LblNoClicado.Size = New System.Drawing.Size(16, 17)
        '
        'PainelConexaoBanco
        '
        Me.PainelConexaoBanco.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.PainelConexaoBanco.Controls.Add(Me.TxtProcurarTabela)
        Me.PainelConexaoBanco.Controls.Add(Me.ToolStrip1)
        Me.PainelConexaoBanco.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelConexaoBanco.Location = New System.Drawing.Point(5, 0)
        Me.PainelConexaoBanco.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PainelConexaoBanco.Name = "PainelConexaoBanco"
        Me.PainelConexaoBanco.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.PainelConexaoBanco.Size = New System.Drawing.Size(169, 59)
        Me.PainelConexaoBanco.TabIndex = 5
        '
        'TxtProcurarTabela
        '
        Me.TxtProcurarTabela.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TxtProcurarTabela.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtProcurarTabela.ForeColor = System.Drawing.Color.DarkGray
        Me.TxtProcurarTabela.Location = New System.Drawing.Point(0, 29)
        Me.TxtProcurarTabela.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtProcurarTabela.Name = "TxtProcurarTabela"
        Me.TxtProcurarTabela.Size = New System.Drawing.Size(169, 25)
        Me.TxtProcurarTabela.TabIndex = 0
        Me.TxtProcurarTabela.Text = "Procurar..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnDataBaseConfig, Me.ToolStripSeparator6, Me.BtnAbrirConexaoBanco, Me.ToolStripButton5})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(169, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnDataBaseConfig
        '
        Me.BtnDataBaseConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnDataBaseConfig.Image = CType(resources.GetObject("BtnDataBaseConfig.Image"), System.Drawing.Image)
        Me.BtnDataBaseConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnDataBaseConfig.Name = "BtnDataBaseConfig"
        Me.BtnDataBaseConfig.Size = New System.Drawing.Size(23, 22)
        Me.BtnDataBaseConfig.Tag = "10001"
        Me.BtnDataBaseConfig.Text = "Configurar Banco de Dados"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'BtnAbrirConexaoBanco
        '
        Me.BtnAbrirConexaoBanco.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAbrirConexaoBanco.Image = My.Resources.Resources.abrir16x16
        Me.BtnAbrirConexaoBanco.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAbrirConexaoBanco.Name = "BtnAbrirConexaoBanco"
        Me.BtnAbrirConexaoBanco.Size = New System.Drawing.Size(23, 22)
        Me.BtnAbrirConexaoBanco.Tag = "10002"
        Me.BtnAbrirConexaoBanco.Text = "Abrir Banco de Dados"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = My.Resources.Resources.atualizar16x16
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Tag = "10003"
        Me.ToolStripButton5.Text = "Atualizar"
        Me.ToolStripButton5.Visible = False
        '
        'ControleTabSQL
        '
        Me.ControleTabSQL.AllowDrop = True
        Me.ControleTabSQL.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.ControleTabSQL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControleTabSQL.Location = New System.Drawing.Point(0, 25)
        Me.ControleTabSQL.Name = "ControleTabSQL"
        Me.ControleTabSQL.SelectedIndex = 0
        Me.ControleTabSQL.Size = New System.Drawing.Size(701, 540)
        Me.ControleTabSQL.TabIndex = 4
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnQueryNovo, Me.BtnQueryAbrir, Me.BtnQuerySalvar, Me.BtnQueryImprimir, Me.ToolStripSeparator2, Me.BtnQueryExecutar, Me.BtnParar, Me.ToolStripSeparator3, Me.BtnQueryRecortar, Me.BtnQueryCopiar, Me.BtnQueryColar, Me.ToolStripSeparator4, Me.BtHighlightCurrentLine, Me.BtnQueryTexto, Me.BtnQueryGrid, Me.ToolStripSeparator7, Me.BtnGoogle, Me.BtnQueryProcurar, Me.BtnQuerySubstituir, Me.ToolStripSeparator12, Me.BtnIrPara, Me.ToolStripSeparator13, Me.BookmarkPlusButton, Me.BookmarkMinusButton, Me.GotoButton, Me.ToolStripSeparator8, Me.BtnExcluirTodasAbas, Me.BtnAbaSelecionada, Me.ToolStripSeparator14, Me.BtnLogCompleto, Me.ToolStripDropDownButton1, Me.ToolStripSeparator1, Me.BtnPropriedades})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(701, 25)
        Me.ToolStrip2.Stretch = True
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'BtnQueryNovo
        '
        Me.BtnQueryNovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryNovo.Image = My.Resources.Resources.novo16x16
        Me.BtnQueryNovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryNovo.Name = "BtnQueryNovo"
        Me.BtnQueryNovo.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryNovo.Tag = "10004"
        Me.BtnQueryNovo.Text = "Novo"
        Me.BtnQueryNovo.ToolTipText = "Novo   Ctrl + N"
        '
        'BtnQueryAbrir
        '
        Me.BtnQueryAbrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryAbrir.Image = My.Resources.Resources.abrir16x16
        Me.BtnQueryAbrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryAbrir.Name = "BtnQueryAbrir"
        Me.BtnQueryAbrir.Size = New System.Drawing.Size(32, 22)
        Me.BtnQueryAbrir.Tag = "10005"
        Me.BtnQueryAbrir.Text = "Abrir"
        Me.BtnQueryAbrir.ToolTipText = "Abrir    Ctrl + O"
        '
        'BtnQuerySalvar
        '
        Me.BtnQuerySalvar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQuerySalvar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalvarToolStripMenuItem, Me.SalvarComoToolStripMenuItem})
        Me.BtnQuerySalvar.Image = My.Resources.Resources.salvar16x16
        Me.BtnQuerySalvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQuerySalvar.Name = "BtnQuerySalvar"
        Me.BtnQuerySalvar.Size = New System.Drawing.Size(29, 22)
        Me.BtnQuerySalvar.Tag = "10006"
        Me.BtnQuerySalvar.Text = "Salvar"
        '
        'SalvarToolStripMenuItem
        '
        Me.SalvarToolStripMenuItem.Name = "SalvarToolStripMenuItem"
        Me.SalvarToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SalvarToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.SalvarToolStripMenuItem.Tag = "10006"
        Me.SalvarToolStripMenuItem.Text = "Salvar"
        '
        'SalvarComoToolStripMenuItem
        '
        Me.SalvarComoToolStripMenuItem.Name = "SalvarComoToolStripMenuItem"
        Me.SalvarComoToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SalvarComoToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.SalvarComoToolStripMenuItem.Tag = "10007"
        Me.SalvarComoToolStripMenuItem.Text = "Salvar como"
        '
        'BtnQueryImprimir
        '
        Me.BtnQueryImprimir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryImprimir.Image = My.Resources.Resources.imprimir16x16
        Me.BtnQueryImprimir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryImprimir.Name = "BtnQueryImprimir"
        Me.BtnQueryImprimir.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryImprimir.Tag = "10008"
        Me.BtnQueryImprimir.Text = "Imprimir"
        Me.BtnQueryImprimir.ToolTipText = "Imprimir    Ctrl + P"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnQueryExecutar
        '
        Me.BtnQueryExecutar.Image = My.Resources.Resources.executar16x16
        Me.BtnQueryExecutar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryExecutar.Name = "BtnQueryExecutar"
        Me.BtnQueryExecutar.Size = New System.Drawing.Size(68, 22)
        Me.BtnQueryExecutar.Tag = "10009"
        Me.BtnQueryExecutar.Text = "Execute"
        Me.BtnQueryExecutar.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.BtnQueryExecutar.ToolTipText = "Execute       F5"
        '
        'BtnParar
        '
        Me.BtnParar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnParar.Enabled = False
        Me.BtnParar.Image = My.Resources.Resources.parar20x20
        Me.BtnParar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnParar.Name = "BtnParar"
        Me.BtnParar.Size = New System.Drawing.Size(23, 22)
        Me.BtnParar.Tag = "10010"
        Me.BtnParar.Text = "Parar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BtnQueryRecortar
        '
        Me.BtnQueryRecortar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryRecortar.Image = My.Resources.Resources.recortar16x16
        Me.BtnQueryRecortar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryRecortar.Name = "BtnQueryRecortar"
        Me.BtnQueryRecortar.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryRecortar.Tag = "10011"
        Me.BtnQueryRecortar.Text = "Recortar"
        Me.BtnQueryRecortar.ToolTipText = "Recortar  Ctrl + X"
        '
        'BtnQueryCopiar
        '
        Me.BtnQueryCopiar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryCopiar.Image = My.Resources.Resources.copiar16x16
        Me.BtnQueryCopiar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryCopiar.Name = "BtnQueryCopiar"
        Me.BtnQueryCopiar.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryCopiar.Tag = "10012"
        Me.BtnQueryCopiar.Text = "Copiar"
        Me.BtnQueryCopiar.ToolTipText = "Copiar   Ctrl + C"
        '
        'BtnQueryColar
        '
        Me.BtnQueryColar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryColar.Image = My.Resources.Resources.colar16x16
        Me.BtnQueryColar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryColar.Name = "BtnQueryColar"
        Me.BtnQueryColar.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryColar.Tag = "10013"
        Me.BtnQueryColar.Text = "Colar"
        Me.BtnQueryColar.ToolTipText = "Colar   Ctrl + V"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BtHighlightCurrentLine
        '
        Me.BtHighlightCurrentLine.Checked = True
        Me.BtHighlightCurrentLine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BtHighlightCurrentLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtHighlightCurrentLine.Image = My.Resources.Resources.Highlighting16X16
        Me.BtHighlightCurrentLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtHighlightCurrentLine.Name = "BtHighlightCurrentLine"
        Me.BtHighlightCurrentLine.Size = New System.Drawing.Size(23, 22)
        Me.BtHighlightCurrentLine.Tag = "10014"
        Me.BtHighlightCurrentLine.Text = "Linha ativa"
        '
        'BtnQueryTexto
        '
        Me.BtnQueryTexto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryTexto.Enabled = False
        Me.BtnQueryTexto.Image = My.Resources.Resources.gridtotexto16x16
        Me.BtnQueryTexto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryTexto.Name = "BtnQueryTexto"
        Me.BtnQueryTexto.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryTexto.Tag = "10015"
        Me.BtnQueryTexto.Text = "Resultado em texto"
        '
        'BtnQueryGrid
        '
        Me.BtnQueryGrid.Checked = True
        Me.BtnQueryGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BtnQueryGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryGrid.Image = My.Resources.Resources.novatabela16x16
        Me.BtnQueryGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryGrid.Name = "BtnQueryGrid"
        Me.BtnQueryGrid.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryGrid.Tag = "10016"
        Me.BtnQueryGrid.Text = "Resultado em grade"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'BtnGoogle
        '
        Me.BtnGoogle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnGoogle.Image = My.Resources.Resources.google16x16
        Me.BtnGoogle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnGoogle.Name = "BtnGoogle"
        Me.BtnGoogle.Size = New System.Drawing.Size(23, 22)
        Me.BtnGoogle.Tag = "10017"
        Me.BtnGoogle.Text = "Pesquisar no Google"
        '
        'BtnQueryProcurar
        '
        Me.BtnQueryProcurar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQueryProcurar.Image = My.Resources.Resources.procurar16x16
        Me.BtnQueryProcurar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQueryProcurar.Name = "BtnQueryProcurar"
        Me.BtnQueryProcurar.Size = New System.Drawing.Size(23, 22)
        Me.BtnQueryProcurar.Tag = "10018"
        Me.BtnQueryProcurar.Text = "Procurar"
        Me.BtnQueryProcurar.ToolTipText = "Procurar   F3"
        '
        'BtnQuerySubstituir
        '
        Me.BtnQuerySubstituir.BackColor = System.Drawing.Color.Transparent
        Me.BtnQuerySubstituir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnQuerySubstituir.Image = My.Resources.Resources.rename
        Me.BtnQuerySubstituir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnQuerySubstituir.Name = "BtnQuerySubstituir"
        Me.BtnQuerySubstituir.Size = New System.Drawing.Size(23, 22)
        Me.BtnQuerySubstituir.Tag = "10019"
        Me.BtnQuerySubstituir.Text = "Substituir"
        Me.BtnQuerySubstituir.ToolTipText = "Procurar e Substituir   Ctrl +  H"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'BtnIrPara
        '
        Me.BtnIrPara.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnIrPara.Image = My.Resources.Resources.irpara16x16
        Me.BtnIrPara.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnIrPara.Name = "BtnIrPara"
        Me.BtnIrPara.Size = New System.Drawing.Size(23, 22)
        Me.BtnIrPara.Tag = "10020"
        Me.BtnIrPara.Text = "Ir Para"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'BookmarkPlusButton
        '
        Me.BookmarkPlusButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BookmarkPlusButton.Image = My.Resources.Resources.marcadoradd16x16
        Me.BookmarkPlusButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BookmarkPlusButton.Name = "BookmarkPlusButton"
        Me.BookmarkPlusButton.Size = New System.Drawing.Size(23, 22)
        Me.BookmarkPlusButton.Tag = "10021"
        Me.BookmarkPlusButton.Text = "Marcar linha"
        '
        'BookmarkMinusButton
        '
        Me.BookmarkMinusButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BookmarkMinusButton.Image = My.Resources.Resources.marcadoradel16x16
        Me.BookmarkMinusButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BookmarkMinusButton.Name = "BookmarkMinusButton"
        Me.BookmarkMinusButton.Size = New System.Drawing.Size(23, 22)
        Me.BookmarkMinusButton.Tag = "10022"
        Me.BookmarkMinusButton.Text = "Desmarcar linha"
        '
        'GotoButton
        '
        Me.GotoButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GotoButton.Image = My.Resources.Resources.marcador16x16
        Me.GotoButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GotoButton.Name = "GotoButton"
        Me.GotoButton.Size = New System.Drawing.Size(32, 22)
        Me.GotoButton.Tag = "10023"
        Me.GotoButton.Text = "Linhas marcadas"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'BtnExcluirTodasAbas
        '
        Me.BtnExcluirTodasAbas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnExcluirTodasAbas.Image = My.Resources.Resources.tabpageexcluir16x16
        Me.BtnExcluirTodasAbas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExcluirTodasAbas.Name = "BtnExcluirTodasAbas"
        Me.BtnExcluirTodasAbas.Size = New System.Drawing.Size(23, 22)
        Me.BtnExcluirTodasAbas.Text = "Excluir todas as abas"
        Me.BtnExcluirTodasAbas.ToolTipText = "Excluir todas as abas"
        Me.BtnExcluirTodasAbas.Visible = False
        '
        'BtnAbaSelecionada
        '
        Me.BtnAbaSelecionada.Image = My.Resources.Resources.tabexcluir16x16
        Me.BtnAbaSelecionada.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAbaSelecionada.Name = "BtnAbaSelecionada"
        Me.BtnAbaSelecionada.Size = New System.Drawing.Size(23, 22)
        Me.BtnAbaSelecionada.Tag = ""
        Me.BtnAbaSelecionada.Visible = False
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'BtnLogCompleto
        '
        Me.BtnLogCompleto.Checked = True
        Me.BtnLogCompleto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BtnLogCompleto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnLogCompleto.Image = My.Resources.Resources.log16x16
        Me.BtnLogCompleto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLogCompleto.Name = "BtnLogCompleto"
        Me.BtnLogCompleto.Size = New System.Drawing.Size(23, 22)
        Me.BtnLogCompleto.Tag = "10025"
        Me.BtnLogCompleto.Text = "Log completo"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnFecharAbaAtiva, Me.BtnFecharTodasAbas, Me.BtnFecharTodasAbasExcetoAtiva})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.tabpageexcluir16x16
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 22)
        '
        'BtnFecharAbaAtiva
        '
        Me.BtnFecharAbaAtiva.Image = My.Resources.Resources.tabexcluir16x16
        Me.BtnFecharAbaAtiva.Name = "BtnFecharAbaAtiva"
        Me.BtnFecharAbaAtiva.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.BtnFecharAbaAtiva.Size = New System.Drawing.Size(280, 22)
        Me.BtnFecharAbaAtiva.Tag = "10024"
        Me.BtnFecharAbaAtiva.Text = "Fechar aba ativa"
        '
        'BtnFecharTodasAbas
        '
        Me.BtnFecharTodasAbas.Image = My.Resources.Resources.tabpageexcluir16x16
        Me.BtnFecharTodasAbas.Name = "BtnFecharTodasAbas"
        Me.BtnFecharTodasAbas.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.BtnFecharTodasAbas.Size = New System.Drawing.Size(280, 22)
        Me.BtnFecharTodasAbas.Tag = "10026"
        Me.BtnFecharTodasAbas.Text = "Fechar todas as abas"
        '
        'BtnFecharTodasAbasExcetoAtiva
        '
        Me.BtnFecharTodasAbasExcetoAtiva.Name = "BtnFecharTodasAbasExcetoAtiva"
        Me.BtnFecharTodasAbasExcetoAtiva.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.BtnFecharTodasAbasExcetoAtiva.Size = New System.Drawing.Size(280, 22)
        Me.BtnFecharTodasAbasExcetoAtiva.Tag = "10027"
        Me.BtnFecharTodasAbasExcetoAtiva.Text = "Fechar todas exceto ativa"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnPropriedades
        '
        Me.BtnPropriedades.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPropriedades.Image = My.Resources.Resources.propriedades
        Me.BtnPropriedades.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPropriedades.Name = "BtnPropriedades"
        Me.BtnPropriedades.Size = New System.Drawing.Size(23, 22)
        Me.BtnPropriedades.Tag = "10028"
        Me.BtnPropriedades.Text = "Propriedades"
        '
        'MenuGrid
        '
        Me.MenuGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnMenuGridCopiar, Me.BtnMenuGridCopiarTudo, Me.ToolStripSeparator11, Me.BtnMenuGridSelecionar, Me.ToolStripSeparator10, Me.BtnMenuGridExportar, Me.ExportarEmSQLToolStripMenuItem})
        Me.MenuGrid.Name = "MenuGrid"
        Me.MenuGrid.Size = New System.Drawing.Size(194, 126)
        '
        'BtnMenuGridCopiar
        '
        Me.BtnMenuGridCopiar.Image = My.Resources.Resources.copiar16x16
        Me.BtnMenuGridCopiar.Name = "BtnMenuGridCopiar"
        Me.BtnMenuGridCopiar.Size = New System.Drawing.Size(193, 22)
        Me.BtnMenuGridCopiar.Tag = "10012"
        Me.BtnMenuGridCopiar.Text = "Copiar"
        '
        'BtnMenuGridCopiarTudo
        '
        Me.BtnMenuGridCopiarTudo.Name = "BtnMenuGridCopiarTudo"
        Me.BtnMenuGridCopiarTudo.Size = New System.Drawing.Size(193, 22)
        Me.BtnMenuGridCopiarTudo.Tag = "10041"
        Me.BtnMenuGridCopiarTudo.Text = "Copiar com cabeçalho"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(190, 6)
        '
        'BtnMenuGridSelecionar
        '
        Me.BtnMenuGridSelecionar.Image = My.Resources.Resources.selecionar16x16
        Me.BtnMenuGridSelecionar.Name = "BtnMenuGridSelecionar"
        Me.BtnMenuGridSelecionar.Size = New System.Drawing.Size(193, 22)
        Me.BtnMenuGridSelecionar.Tag = "10029"
        Me.BtnMenuGridSelecionar.Text = "Selecionar tudo"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(190, 6)
        '
        'BtnMenuGridExportar
        '
        Me.BtnMenuGridExportar.Image = My.Resources.Resources.salvar16x16
        Me.BtnMenuGridExportar.Name = "BtnMenuGridExportar"
        Me.BtnMenuGridExportar.Size = New System.Drawing.Size(193, 22)
        Me.BtnMenuGridExportar.Tag = "10042"
        Me.BtnMenuGridExportar.Text = "Exportar"
        '
        'ExportarEmSQLToolStripMenuItem
        '
        Me.ExportarEmSQLToolStripMenuItem.Image = My.Resources.Resources.page_excel
        Me.ExportarEmSQLToolStripMenuItem.Name = "ExportarEmSQLToolStripMenuItem"
        Me.ExportarEmSQLToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ExportarEmSQLToolStripMenuItem.Tag = "10043"
        Me.ExportarEmSQLToolStripMenuItem.Text = "Exportar para Excel"
        '
        'AbrirDialogo
        '
        Me.AbrirDialogo.FileName = "OpenFileDialog1"
        '
        'MenuTabelas
        '
        Me.MenuTabelas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AbrirToolStripMenuItem, Me.ToolStripMenuDetalhes, Me.EditarTabelaToolStripMenuItem, Me.BtnRenomearTabela, Me.BtnExcluirTabela, Me.BtnAtualizarTabela, Me.ToolStripSeparator9, Me.SelectTop1000ToolStripMenuItem, Me.CriarScriptsToolStripMenuItem, Me.ToolStripMenuItem1, Me.BackupToolStripMenuItem1})
        Me.MenuTabelas.Name = "MenuTabelas"
        Me.MenuTabelas.Size = New System.Drawing.Size(186, 214)
        '
        'AbrirToolStripMenuItem
        '
        Me.AbrirToolStripMenuItem.Image = My.Resources.Resources.abrir16x16
        Me.AbrirToolStripMenuItem.Name = "AbrirToolStripMenuItem"
        Me.AbrirToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.AbrirToolStripMenuItem.Tag = "10005"
        Me.AbrirToolStripMenuItem.Text = "Abrir"
        '
        'ToolStripMenuDetalhes
        '
        Me.ToolStripMenuDetalhes.Image = My.Resources.Resources.novatabela16x16
        Me.ToolStripMenuDetalhes.Name = "ToolStripMenuDetalhes"
        Me.ToolStripMenuDetalhes.Size = New System.Drawing.Size(185, 22)
        Me.ToolStripMenuDetalhes.Tag = "10033"
        Me.ToolStripMenuDetalhes.Text = "Detalhes"
        '
        'EditarTabelaToolStripMenuItem
        '
        Me.EditarTabelaToolStripMenuItem.Enabled = False
        Me.EditarTabelaToolStripMenuItem.Image = My.Resources.Resources.lapis16x16
        Me.EditarTabelaToolStripMenuItem.Name = "EditarTabelaToolStripMenuItem"
        Me.EditarTabelaToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.EditarTabelaToolStripMenuItem.Tag = "10034"
        Me.EditarTabelaToolStripMenuItem.Text = "Editar"
        Me.EditarTabelaToolStripMenuItem.Visible = False
        '
        'BtnRenomearTabela
        '
        Me.BtnRenomearTabela.Image = My.Resources.Resources.rename
        Me.BtnRenomearTabela.Name = "BtnRenomearTabela"
        Me.BtnRenomearTabela.Size = New System.Drawing.Size(185, 22)
        Me.BtnRenomearTabela.Tag = "10035"
        Me.BtnRenomearTabela.Text = "Renomear"
        '
        'BtnExcluirTabela
        '
        Me.BtnExcluirTabela.Image = My.Resources.Resources.excluirtabela16x16
        Me.BtnExcluirTabela.Name = "BtnExcluirTabela"
        Me.BtnExcluirTabela.Size = New System.Drawing.Size(185, 22)
        Me.BtnExcluirTabela.Tag = "10036"
        Me.BtnExcluirTabela.Text = "Excluir"
        '
        'BtnAtualizarTabela
        '
        Me.BtnAtualizarTabela.Image = My.Resources.Resources.atualizar
        Me.BtnAtualizarTabela.Name = "BtnAtualizarTabela"
        Me.BtnAtualizarTabela.Size = New System.Drawing.Size(185, 22)
        Me.BtnAtualizarTabela.Tag = "10003"
        Me.BtnAtualizarTabela.Text = "Atualizar"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(182, 6)
        '
        'SelectTop1000ToolStripMenuItem
        '
        Me.SelectTop1000ToolStripMenuItem.Name = "SelectTop1000ToolStripMenuItem"
        Me.SelectTop1000ToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.SelectTop1000ToolStripMenuItem.Text = "Select Top 1000"
        '
        'CriarScriptsToolStripMenuItem
        '
        Me.CriarScriptsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CREATETABLEToolStripMenuItem, Me.DROPTABLEToolStripMenuItem, Me.SELECTToolStripMenuItem, Me.INSERTToolStripMenuItem, Me.UPDATEToolStripMenuItem, Me.DELETEToolStripMenuItem})
        Me.CriarScriptsToolStripMenuItem.Enabled = False
        Me.CriarScriptsToolStripMenuItem.Image = My.Resources.Resources.gridtotexto16x16
        Me.CriarScriptsToolStripMenuItem.Name = "CriarScriptsToolStripMenuItem"
        Me.CriarScriptsToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.CriarScriptsToolStripMenuItem.Tag = "10037"
        Me.CriarScriptsToolStripMenuItem.Text = "Criar Scripts"
        '
        'CREATETABLEToolStripMenuItem
        '
        Me.CREATETABLEToolStripMenuItem.Name = "CREATETABLEToolStripMenuItem"
        Me.CREATETABLEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CREATETABLEToolStripMenuItem.Text = "CREATE TABLE"
        '
        'DROPTABLEToolStripMenuItem
        '
        Me.DROPTABLEToolStripMenuItem.Name = "DROPTABLEToolStripMenuItem"
        Me.DROPTABLEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DROPTABLEToolStripMenuItem.Text = "DROP TABLE"
        '
        'SELECTToolStripMenuItem
        '
        Me.SELECTToolStripMenuItem.Name = "SELECTToolStripMenuItem"
        Me.SELECTToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SELECTToolStripMenuItem.Text = "SELECT"
        '
        'INSERTToolStripMenuItem
        '
        Me.INSERTToolStripMenuItem.Name = "INSERTToolStripMenuItem"
        Me.INSERTToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.INSERTToolStripMenuItem.Text = "INSERT"
        '
        'UPDATEToolStripMenuItem
        '
        Me.UPDATEToolStripMenuItem.Name = "UPDATEToolStripMenuItem"
        Me.UPDATEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.UPDATEToolStripMenuItem.Text = "UPDATE"
        '
        'DELETEToolStripMenuItem
        '
        Me.DELETEToolStripMenuItem.Name = "DELETEToolStripMenuItem"
        Me.DELETEToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DELETEToolStripMenuItem.Text = "DELETE"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(182, 6)
        '
        'BackupToolStripMenuItem1
        '
        Me.BackupToolStripMenuItem1.Image = My.Resources.Resources.copiar16x16
        Me.BackupToolStripMenuItem1.Name = "BackupToolStripMenuItem1"
        Me.BackupToolStripMenuItem1.Size = New System.Drawing.Size(185, 22)
        Me.BackupToolStripMenuItem1.Tag = "10038"
        Me.BackupToolStripMenuItem1.Text = "Gerar cópia da tabela"
        '
        'MenuArvore
        '
        Me.MenuArvore.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuArvore.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandirToolStripMenuItem, Me.ContrairToolStripMenuItem, Me.ToolStripSeparator5, Me.BackupToolStripMenuItem})
        Me.MenuArvore.Name = "MenuArvore"
        Me.MenuArvore.Size = New System.Drawing.Size(149, 76)
        '
        'ExpandirToolStripMenuItem
        '
        Me.ExpandirToolStripMenuItem.Name = "ExpandirToolStripMenuItem"
        Me.ExpandirToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExpandirToolStripMenuItem.Tag = "10039"
        Me.ExpandirToolStripMenuItem.Text = "Expandir tudo"
        '
        'ContrairToolStripMenuItem
        '
        Me.ContrairToolStripMenuItem.Name = "ContrairToolStripMenuItem"
        Me.ContrairToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ContrairToolStripMenuItem.Tag = "10040"
        Me.ContrairToolStripMenuItem.Text = "Contrair tudo"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(145, 6)
        Me.ToolStripSeparator5.Visible = False
        '
        'BackupToolStripMenuItem
        '
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.BackupToolStripMenuItem.Tag = "10038"
        Me.BackupToolStripMenuItem.Text = "Backup"
        Me.BackupToolStripMenuItem.Visible = False
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.BackColor = System.Drawing.Color.White
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.miniToolStrip.Location = New System.Drawing.Point(48, 1)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(51, 27)
        Me.miniToolStrip.TabIndex = 0
        '
        'StatusStrip6
        '
        Me.StatusStrip6.BackColor = System.Drawing.Color.White
        Me.StatusStrip6.Dock = System.Windows.Forms.DockStyle.Top
        Me.StatusStrip6.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.StatusStrip6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.StatusStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblTipoConexaoConectada, Me.TxtServidores, Me.BtnBancos, Me.LblBancoConectado, Me.LblPrevilegio, Me.LblAutenticacao})
        Me.StatusStrip6.Location = New System.Drawing.Point(1, 1)
        Me.StatusStrip6.Name = "StatusStrip6"
        Me.StatusStrip6.Padding = New System.Windows.Forms.Padding(1, 0, 16, 0)
        Me.StatusStrip6.Size = New System.Drawing.Size(898, 25)
        Me.StatusStrip6.SizingGrip = False
        Me.StatusStrip6.TabIndex = 3
        '
        'LblTipoConexaoConectada
        '
        Me.LblTipoConexaoConectada.AutoToolTip = True
        Me.LblTipoConexaoConectada.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblTipoConexaoConectada.ForeColor = System.Drawing.Color.Black
        Me.LblTipoConexaoConectada.IsLink = True
        Me.LblTipoConexaoConectada.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LblTipoConexaoConectada.Name = "LblTipoConexaoConectada"
        Me.LblTipoConexaoConectada.Size = New System.Drawing.Size(98, 20)
        Me.LblTipoConexaoConectada.Text = "TipoConexao"
        '
        'TxtServidores
        '
        Me.TxtServidores.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.TxtServidores.Image = My.Resources.Resources.arrow_right
        Me.TxtServidores.Name = "TxtServidores"
        Me.TxtServidores.Size = New System.Drawing.Size(84, 20)
        Me.TxtServidores.Text = "Servidor"
        '
        'BtnBancos
        '
        Me.BtnBancos.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.BtnBancos.ForeColor = System.Drawing.Color.Black
        Me.BtnBancos.Image = My.Resources.Resources.arrow_right
        Me.BtnBancos.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnBancos.Name = "BtnBancos"
        Me.BtnBancos.Size = New System.Drawing.Size(78, 23)
        Me.BtnBancos.Text = "Banco"
        '
        'LblBancoConectado
        '
        Me.LblBancoConectado.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LblBancoConectado.ForeColor = System.Drawing.Color.Black
        Me.LblBancoConectado.Image = My.Resources.Resources.arrow_right
        Me.LblBancoConectado.Name = "LblBancoConectado"
        Me.LblBancoConectado.Size = New System.Drawing.Size(138, 20)
        Me.LblBancoConectado.Text = "BancoConectado"
        Me.LblBancoConectado.Visible = False
        '
        'LblPrevilegio
        '
        Me.LblPrevilegio.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.LblPrevilegio.ForeColor = System.Drawing.Color.Black
        Me.LblPrevilegio.Name = "LblPrevilegio"
        Me.LblPrevilegio.Size = New System.Drawing.Size(68, 20)
        Me.LblPrevilegio.Text = "Previlegio"
        '
        'LblAutenticacao
        '
        Me.LblAutenticacao.Name = "LblAutenticacao"
        Me.LblAutenticacao.Size = New System.Drawing.Size(17, 20)
        Me.LblAutenticacao.Text = "0"
        Me.LblAutenticacao.Visible = False
        '
        'cmMain
        '
        Me.cmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cutToolStripMenuItem, Me.copyToolStripMenuItem, Me.pasteToolStripMenuItem, Me.selectAllToolStripMenuItem, Me.toolStripMenuItem2, Me.undoToolStripMenuItem, Me.redoToolStripMenuItem, Me.toolStripMenuItem3, Me.autoIndentSelectedTextToolStripMenuItem})
        Me.cmMain.Name = "cmMain"
        Me.cmMain.Size = New System.Drawing.Size(251, 170)
        '
        'cutToolStripMenuItem
        '
        Me.cutToolStripMenuItem.Image = My.Resources.Resources.recortar16x16
        Me.cutToolStripMenuItem.Name = "cutToolStripMenuItem"
        Me.cutToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.cutToolStripMenuItem.Tag = "10011"
        Me.cutToolStripMenuItem.Text = "Recortar"
        '
        'copyToolStripMenuItem
        '
        Me.copyToolStripMenuItem.Image = My.Resources.Resources.copiar16x16
        Me.copyToolStripMenuItem.Name = "copyToolStripMenuItem"
        Me.copyToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.copyToolStripMenuItem.Tag = "10012"
        Me.copyToolStripMenuItem.Text = "Copiar"
        '
        'pasteToolStripMenuItem
        '
        Me.pasteToolStripMenuItem.Image = My.Resources.Resources.colar16x16
        Me.pasteToolStripMenuItem.Name = "pasteToolStripMenuItem"
        Me.pasteToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.pasteToolStripMenuItem.Tag = "10013"
        Me.pasteToolStripMenuItem.Text = "Colar"
        '
        'selectAllToolStripMenuItem
        '
        Me.selectAllToolStripMenuItem.Image = My.Resources.Resources.selecionar16x16
        Me.selectAllToolStripMenuItem.Name = "selectAllToolStripMenuItem"
        Me.selectAllToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.selectAllToolStripMenuItem.Tag = "10029"
        Me.selectAllToolStripMenuItem.Text = "Selecionar tudo"
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(247, 6)
        '
        'undoToolStripMenuItem
        '
        Me.undoToolStripMenuItem.Image = My.Resources.Resources.undo16x16
        Me.undoToolStripMenuItem.Name = "undoToolStripMenuItem"
        Me.undoToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.undoToolStripMenuItem.Tag = "10030"
        Me.undoToolStripMenuItem.Text = "Desfazer"
        '
        'redoToolStripMenuItem
        '
        Me.redoToolStripMenuItem.Image = My.Resources.Resources.redo16x16
        Me.redoToolStripMenuItem.Name = "redoToolStripMenuItem"
        Me.redoToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.redoToolStripMenuItem.Tag = "10031"
        Me.redoToolStripMenuItem.Text = "Refazer"
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(247, 6)
        Me.toolStripMenuItem3.Visible = False
        '
        'autoIndentSelectedTextToolStripMenuItem
        '
        Me.autoIndentSelectedTextToolStripMenuItem.Name = "autoIndentSelectedTextToolStripMenuItem"
        Me.autoIndentSelectedTextToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.autoIndentSelectedTextToolStripMenuItem.Tag = "10032"
        Me.autoIndentSelectedTextToolStripMenuItem.Text = "AutoIndentar o texto selecionado"
        Me.autoIndentSelectedTextToolStripMenuItem.Visible = False
        '
        'ilAutocomplete
        '
        Me.ilAutocomplete.ImageStream = CType(resources.GetObject("ilAutocomplete.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilAutocomplete.TransparentColor = System.Drawing.Color.Transparent
        Me.ilAutocomplete.Images.SetKeyName(0, "declarationSnippets ")
        Me.ilAutocomplete.Images.SetKeyName(1, "methods ")
        Me.ilAutocomplete.Images.SetKeyName(2, "keywords ")
        Me.ilAutocomplete.Images.SetKeyName(3, "snippets ")
        Me.ilAutocomplete.Images.SetKeyName(4, "arquivosql")
        Me.ilAutocomplete.Images.SetKeyName(5, "campos")
        '
        'TsFiles
        '
        Me.TsFiles.FormattingEnabled = True
        Me.TsFiles.ItemHeight = 15
        Me.TsFiles.Location = New System.Drawing.Point(67, 75)
        Me.TsFiles.Name = "TsFiles"
        Me.TsFiles.Size = New System.Drawing.Size(120, 94)
        Me.TsFiles.TabIndex = 4
        '
        'PainelPrincipal
        '
        Me.PainelPrincipal.BackColor = System.Drawing.Color.White
        Me.PainelPrincipal.Controls.Add(Me.DivisorTelasPrincipal)
        Me.PainelPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PainelPrincipal.Location = New System.Drawing.Point(1, 26)
        Me.PainelPrincipal.Name = "PainelPrincipal"
        Me.PainelPrincipal.Padding = New System.Windows.Forms.Padding(5)
        Me.PainelPrincipal.Size = New System.Drawing.Size(898, 577)
        Me.PainelPrincipal.TabIndex = 6
        '
        'FrmEditorSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(900, 604)
        Me.Controls.Add(Me.PainelPrincipal)
        Me.Controls.Add(Me.StatusStrip6)
        Me.Controls.Add(Me.TsFiles)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(840, 643)
        Me.Name = "FrmEditorSQL"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "10000"
        Me.Text = "Editor de Banco de Dados"
        Me.DivisorTelasPrincipal.Panel1.ResumeLayout(False)
        Me.DivisorTelasPrincipal.Panel1.PerformLayout()
        Me.DivisorTelasPrincipal.Panel2.ResumeLayout(False)
        Me.DivisorTelasPrincipal.Panel2.PerformLayout()
        CType(Me.DivisorTelasPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DivisorTelasPrincipal.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PainelConexaoBanco.ResumeLayout(False)
        Me.PainelConexaoBanco.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.MenuGrid.ResumeLayout(False)
        Me.MenuTabelas.ResumeLayout(False)
        Me.MenuArvore.ResumeLayout(False)
        Me.StatusStrip6.ResumeLayout(False)
        Me.StatusStrip6.PerformLayout()
        Me.cmMain.ResumeLayout(False)
        Me.PainelPrincipal.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
