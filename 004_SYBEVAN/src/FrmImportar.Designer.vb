<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImportar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmImportar))
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.txtOrigem = New System.Windows.Forms.TextBox()
        Me.lblOrigem = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rbXML = New System.Windows.Forms.RadioButton()
        Me.rbExcel = New System.Windows.Forms.RadioButton()
        Me.lblSelecionetipo = New System.Windows.Forms.Label()
        Me.btnImportar = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.rbCSV = New System.Windows.Forms.RadioButton()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.PainelSelecionarDados = New System.Windows.Forms.Panel()
        Me.lblGrupo = New System.Windows.Forms.Label()
        Me.lblAviso = New System.Windows.Forms.Label()
        Me.btnValidar = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.grpSelecionaTabelas = New System.Windows.Forms.GroupBox()
        Me.lblAvisoTabelasGrupos = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmbGrupos = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblAvisoTabelasEquipamentos = New System.Windows.Forms.Label()
        Me.rbGrupos = New System.Windows.Forms.RadioButton()
        Me.rbEquipamentos = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblTabela = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BarraProgresso1 = New SYBEVAN.BarraProgresso()
        Me.ChkID = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PainelSelecionarDados.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSelecionaTabelas.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(655, 1)
        Me.Panel7.TabIndex = 5
        '
        'PictureBox4
        '
        Me.PictureBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox4.Image = My.Resources.Resources.procurar24x24
        Me.PictureBox4.Location = New System.Drawing.Point(597, 106)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox4.TabIndex = 21
        Me.PictureBox4.TabStop = False
        '
        'txtOrigem
        '
        Me.txtOrigem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrigem.BackColor = System.Drawing.Color.White
        Me.txtOrigem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrigem.Location = New System.Drawing.Point(9, 104)
        Me.txtOrigem.Name = "txtOrigem"
        Me.txtOrigem.ReadOnly = True
        Me.txtOrigem.Size = New System.Drawing.Size(606, 20)
        Me.txtOrigem.TabIndex = 8
        '
        'lblOrigem
        '
        Me.lblOrigem.AutoSize = True
        Me.lblOrigem.Location = New System.Drawing.Point(6, 88)
        Me.lblOrigem.Name = "lblOrigem"
        Me.lblOrigem.Size = New System.Drawing.Size(43, 13)
        Me.lblOrigem.TabIndex = 7
        Me.lblOrigem.Tag = "10003" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblOrigem.Text = "Origem:"
        '
        'rbXML
        '
        Me.rbXML.AutoSize = True
        Me.rbXML.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbXML.Location = New System.Drawing.Point(6, 60)
        Me.rbXML.Name = "rbXML"
        Me.rbXML.Size = New System.Drawing.Size(46, 17)
        Me.rbXML.TabIndex = 5
        Me.rbXML.Text = "&XML"
        Me.rbXML.UseVisualStyleBackColor = True
        '
        'rbExcel
        '
        Me.rbExcel.AutoSize = True
        Me.rbExcel.Checked = True
        Me.rbExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbExcel.Location = New System.Drawing.Point(6, 16)
        Me.rbExcel.Name = "rbExcel"
        Me.rbExcel.Size = New System.Drawing.Size(50, 17)
        Me.rbExcel.TabIndex = 3
        Me.rbExcel.TabStop = True
        Me.rbExcel.Text = "Ex&cel"
        Me.rbExcel.UseVisualStyleBackColor = True
        '
        'lblSelecionetipo
        '
        Me.lblSelecionetipo.AutoSize = True
        Me.lblSelecionetipo.Location = New System.Drawing.Point(3, 0)
        Me.lblSelecionetipo.Name = "lblSelecionetipo"
        Me.lblSelecionetipo.Size = New System.Drawing.Size(211, 13)
        Me.lblSelecionetipo.TabIndex = 2
        Me.lblSelecionetipo.Tag = "10004" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblSelecionetipo.Text = "Selecione o tipo de arquivo a ser importado"
        '
        'btnImportar
        '
        Me.btnImportar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImportar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportar.FlatAppearance.BorderSize = 0
        Me.btnImportar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.btnImportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportar.Image = My.Resources.Resources.importar24x24
        Me.btnImportar.Location = New System.Drawing.Point(1, 0)
        Me.btnImportar.Name = "btnImportar"
        Me.btnImportar.Size = New System.Drawing.Size(30, 33)
        Me.btnImportar.TabIndex = 1
        Me.btnImportar.Tag = "T1001"
        Me.btnImportar.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Selecione a pasta de destino"
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'rbCSV
        '
        Me.rbCSV.AutoSize = True
        Me.rbCSV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbCSV.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbCSV.Location = New System.Drawing.Point(6, 38)
        Me.rbCSV.Name = "rbCSV"
        Me.rbCSV.Size = New System.Drawing.Size(173, 17)
        Me.rbCSV.TabIndex = 4
        Me.rbCSV.Text = "&Comma-separated values (CSV)"
        Me.rbCSV.UseVisualStyleBackColor = True
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(5, 506)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblSalvando.Text = "Importando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'PainelSelecionarDados
        '
        Me.PainelSelecionarDados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PainelSelecionarDados.Controls.Add(Me.ChkID)
        Me.PainelSelecionarDados.Controls.Add(Me.lblGrupo)
        Me.PainelSelecionarDados.Controls.Add(Me.lblAviso)
        Me.PainelSelecionarDados.Controls.Add(Me.btnValidar)
        Me.PainelSelecionarDados.Controls.Add(Me.DataGridView1)
        Me.PainelSelecionarDados.Controls.Add(Me.grpSelecionaTabelas)
        Me.PainelSelecionarDados.Controls.Add(Me.PictureBox4)
        Me.PainelSelecionarDados.Controls.Add(Me.txtOrigem)
        Me.PainelSelecionarDados.Controls.Add(Me.lblOrigem)
        Me.PainelSelecionarDados.Controls.Add(Me.rbXML)
        Me.PainelSelecionarDados.Controls.Add(Me.rbCSV)
        Me.PainelSelecionarDados.Controls.Add(Me.rbExcel)
        Me.PainelSelecionarDados.Controls.Add(Me.lblSelecionetipo)
        Me.PainelSelecionarDados.Location = New System.Drawing.Point(20, 40)
        Me.PainelSelecionarDados.Name = "PainelSelecionarDados"
        Me.PainelSelecionarDados.Size = New System.Drawing.Size(618, 463)
        Me.PainelSelecionarDados.TabIndex = 9
        '
        'lblGrupo
        '
        Me.lblGrupo.AutoSize = True
        Me.lblGrupo.Location = New System.Drawing.Point(9, 310)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(39, 13)
        Me.lblGrupo.TabIndex = 25
        Me.lblGrupo.Text = "Label1"
        Me.lblGrupo.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.BackColor = System.Drawing.Color.Transparent
        Me.lblAviso.ForeColor = System.Drawing.Color.Maroon
        Me.lblAviso.Location = New System.Drawing.Point(408, 18)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(208, 71)
        Me.lblAviso.TabIndex = 24
        Me.lblAviso.Tag = "10005" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAviso.Text = "Antes de importar um arquivo, verifique sua estrutara. Para usar como modelo expo" &
    "rte primeiro e veja como é composto o arquivo." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnValidar
        '
        Me.btnValidar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnValidar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnValidar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnValidar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnValidar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnValidar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnValidar.ForeColor = System.Drawing.Color.White
        Me.btnValidar.Location = New System.Drawing.Point(497, 307)
        Me.btnValidar.Name = "btnValidar"
        Me.btnValidar.Size = New System.Drawing.Size(116, 24)
        Me.btnValidar.TabIndex = 7
        Me.btnValidar.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.btnValidar.Text = "Validar Arquivo"
        Me.btnValidar.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(9, 335)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(606, 125)
        Me.DataGridView1.TabIndex = 23
        '
        'grpSelecionaTabelas
        '
        Me.grpSelecionaTabelas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSelecionaTabelas.Controls.Add(Me.lblAvisoTabelasGrupos)
        Me.grpSelecionaTabelas.Controls.Add(Me.Panel3)
        Me.grpSelecionaTabelas.Controls.Add(Me.lblAvisoTabelasEquipamentos)
        Me.grpSelecionaTabelas.Controls.Add(Me.rbGrupos)
        Me.grpSelecionaTabelas.Controls.Add(Me.rbEquipamentos)
        Me.grpSelecionaTabelas.Location = New System.Drawing.Point(9, 130)
        Me.grpSelecionaTabelas.Name = "grpSelecionaTabelas"
        Me.grpSelecionaTabelas.Size = New System.Drawing.Size(604, 173)
        Me.grpSelecionaTabelas.TabIndex = 22
        Me.grpSelecionaTabelas.TabStop = False
        Me.grpSelecionaTabelas.Tag = "10006" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.grpSelecionaTabelas.Text = "Tabelas"
        '
        'lblAvisoTabelasGrupos
        '
        Me.lblAvisoTabelasGrupos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvisoTabelasGrupos.Location = New System.Drawing.Point(11, 112)
        Me.lblAvisoTabelasGrupos.Name = "lblAvisoTabelasGrupos"
        Me.lblAvisoTabelasGrupos.Size = New System.Drawing.Size(576, 35)
        Me.lblAvisoTabelasGrupos.TabIndex = 6
        Me.lblAvisoTabelasGrupos.Tag = "10009" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAvisoTabelasGrupos.Text = "Se o arquivo a ser importado for de grupos, selecione a tabela Grupos para que o " &
    "programa possa importar corretamente."
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.cmbGrupos)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Location = New System.Drawing.Point(242, 59)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(345, 26)
        Me.Panel3.TabIndex = 2
        '
        'cmbGrupos
        '
        Me.cmbGrupos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGrupos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrupos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbGrupos.FormattingEnabled = True
        Me.cmbGrupos.Location = New System.Drawing.Point(28, 1)
        Me.cmbGrupos.Name = "cmbGrupos"
        Me.cmbGrupos.Size = New System.Drawing.Size(315, 21)
        Me.cmbGrupos.TabIndex = 24
        Me.cmbGrupos.Tag = "C1001"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.grpo16x16
        Me.PictureBox1.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 23
        Me.PictureBox1.TabStop = False
        '
        'lblAvisoTabelasEquipamentos
        '
        Me.lblAvisoTabelasEquipamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvisoTabelasEquipamentos.Location = New System.Drawing.Point(11, 16)
        Me.lblAvisoTabelasEquipamentos.Name = "lblAvisoTabelasEquipamentos"
        Me.lblAvisoTabelasEquipamentos.Size = New System.Drawing.Size(579, 47)
        Me.lblAvisoTabelasEquipamentos.TabIndex = 2
        Me.lblAvisoTabelasEquipamentos.Tag = "10007" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAvisoTabelasEquipamentos.Text = resources.GetString("lblAvisoTabelasEquipamentos.Text")
        '
        'rbGrupos
        '
        Me.rbGrupos.AutoSize = True
        Me.rbGrupos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbGrupos.Location = New System.Drawing.Point(11, 150)
        Me.rbGrupos.Name = "rbGrupos"
        Me.rbGrupos.Size = New System.Drawing.Size(58, 17)
        Me.rbGrupos.TabIndex = 1
        Me.rbGrupos.TabStop = True
        Me.rbGrupos.Tag = "10010" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbGrupos.Text = "Grupos"
        Me.rbGrupos.UseVisualStyleBackColor = True
        '
        'rbEquipamentos
        '
        Me.rbEquipamentos.AutoSize = True
        Me.rbEquipamentos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbEquipamentos.Location = New System.Drawing.Point(11, 66)
        Me.rbEquipamentos.Name = "rbEquipamentos"
        Me.rbEquipamentos.Size = New System.Drawing.Size(213, 17)
        Me.rbEquipamentos.TabIndex = 0
        Me.rbEquipamentos.TabStop = True
        Me.rbEquipamentos.Tag = "10008" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEquipamentos.Text = "Equipamentos/Dispositivos/Impressoras"
        Me.rbEquipamentos.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblTabela)
        Me.Panel1.Controls.Add(Me.PainelSelecionarDados)
        Me.Panel1.Controls.Add(Me.BarraProgresso1)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(656, 529)
        Me.Panel1.TabIndex = 2
        '
        'lblTabela
        '
        Me.lblTabela.AutoSize = True
        Me.lblTabela.Location = New System.Drawing.Point(310, 508)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(0, 13)
        Me.lblTabela.TabIndex = 25
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnImportar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(656, 34)
        Me.Panel2.TabIndex = 2
        '
        'OpenFileDialog1
        '
        '
        'Timer1
        '
        '
        'BarraProgresso1
        '
        Me.BarraProgresso1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BarraProgresso1.Location = New System.Drawing.Point(124, 506)
        Me.BarraProgresso1.Maximum = 100
        Me.BarraProgresso1.Minimum = 0
        Me.BarraProgresso1.Name = "BarraProgresso1"
        Me.BarraProgresso1.ProgressBarColor = System.Drawing.Color.SteelBlue
        Me.BarraProgresso1.Size = New System.Drawing.Size(180, 17)
        Me.BarraProgresso1.TabIndex = 24
        Me.BarraProgresso1.TextoAlignment = System.Drawing.StringAlignment.Center
        Me.BarraProgresso1.TextodaBarra = ""
        Me.BarraProgresso1.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.BarraProgresso1.Value = 0
        Me.BarraProgresso1.Visible = False
        '
        'ChkID
        '
        Me.ChkID.AutoSize = True
        Me.ChkID.Location = New System.Drawing.Point(426, 3)
        Me.ChkID.Name = "ChkID"
        Me.ChkID.Size = New System.Drawing.Size(129, 17)
        Me.ChkID.TabIndex = 26
        Me.ChkID.Text = "Manter o ID do Grupo"
        Me.ChkID.UseVisualStyleBackColor = True
        '
        'FrmImportar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(658, 531)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmImportar"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Importar"
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PainelSelecionarDados.ResumeLayout(False)
        Me.PainelSelecionarDados.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSelecionaTabelas.ResumeLayout(False)
        Me.grpSelecionaTabelas.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel7 As Panel
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents txtOrigem As TextBox
    Friend WithEvents lblOrigem As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents rbXML As RadioButton
    Friend WithEvents rbExcel As RadioButton
    Friend WithEvents lblSelecionetipo As Label
    Friend WithEvents btnImportar As Button
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents rbCSV As RadioButton
    Friend WithEvents lblSalvando As Label
    Friend WithEvents PainelSelecionarDados As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents grpSelecionaTabelas As GroupBox
    Friend WithEvents rbGrupos As RadioButton
    Friend WithEvents rbEquipamentos As RadioButton
    Friend WithEvents Panel3 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents cmbGrupos As ComboBox
    Friend WithEvents lblAvisoTabelasEquipamentos As Label
    Friend WithEvents lblAvisoTabelasGrupos As Label
    Friend WithEvents btnValidar As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents BarraProgresso1 As BarraProgresso
    Friend WithEvents lblAviso As Label
    Friend WithEvents lblTabela As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblGrupo As Label
    Friend WithEvents ChkID As CheckBox
End Class
