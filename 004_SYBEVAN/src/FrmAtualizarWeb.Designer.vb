<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAtualizarWeb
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
    'pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAtualizarWeb))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblTabela = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSalvar = New System.Windows.Forms.Button()
        Me.btnImportar = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkWeb = New System.Windows.Forms.CheckBox()
        Me.lblAvisoTabelasGrupos = New System.Windows.Forms.Label()
        Me.BtnImportarEquipamentos = New System.Windows.Forms.Button()
        Me.BtnImportarGrupo = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.rbGrupos = New System.Windows.Forms.RadioButton()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.rbEquipamentos = New System.Windows.Forms.RadioButton()
        Me.lblOrigem = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabWeb = New System.Windows.Forms.TabPage()
        Me.TabFtp = New System.Windows.Forms.TabPage()
        Me.TabGoogle = New System.Windows.Forms.TabPage()
        Me.rbGruposGoogle = New System.Windows.Forms.RadioButton()
        Me.rbEquipamentosGoogle = New System.Windows.Forms.RadioButton()
        Me.BtnImportarGrupoGoogle = New System.Windows.Forms.Button()
        Me.BtnImportarEquipamentosGoogle = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtUsuario = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtSenha = New System.Windows.Forms.TextBox()
        Me.rbGruposFtp = New System.Windows.Forms.RadioButton()
        Me.rbEquipamentosFtp = New System.Windows.Forms.RadioButton()
        Me.BtnImportarGrupoFtp = New System.Windows.Forms.Button()
        Me.BtnImportarEquipamentosFtp = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtUrlEquipamentos = New SYBEVAN.TextBoxEmailUrl()
        Me.TxtUrlGrupos = New SYBEVAN.TextBoxEmailUrl()
        Me.TxtUrlEquipamentosFtp = New SYBEVAN.TextBoxEmailUrl()
        Me.TxtUrlGruposFtp = New SYBEVAN.TextBoxEmailUrl()
        Me.TxtUrlEquipamentosGoogle = New SYBEVAN.TextBoxEmailUrl()
        Me.TxtUrlGruposGoogle = New SYBEVAN.TextBoxEmailUrl()
        Me.BarraProgresso1 = New SYBEVAN.BarraProgresso()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabWeb.SuspendLayout()
        Me.TabFtp.SuspendLayout()
        Me.TabGoogle.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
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
        Me.Panel2.Controls.Add(Me.BtnSalvar)
        Me.Panel2.Controls.Add(Me.btnImportar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(862, 34)
        Me.Panel2.TabIndex = 2
        '
        'BtnSalvar
        '
        Me.BtnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnSalvar.FlatAppearance.BorderSize = 0
        Me.BtnSalvar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.BtnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSalvar.Image = My.Resources.salvar24x24
        Me.BtnSalvar.Location = New System.Drawing.Point(31, 0)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.BtnSalvar.TabIndex = 6
        Me.BtnSalvar.Tag = "T1002"
        Me.BtnSalvar.UseVisualStyleBackColor = True
        '
        'btnImportar
        '
        Me.btnImportar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnImportar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnImportar.Enabled = False
        Me.btnImportar.FlatAppearance.BorderSize = 0
        Me.btnImportar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.btnImportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImportar.Image = My.Resources.importar24x24
        Me.btnImportar.Location = New System.Drawing.Point(1, 0)
        Me.btnImportar.Name = "btnImportar"
        Me.btnImportar.Size = New System.Drawing.Size(30, 33)
        Me.btnImportar.TabIndex = 1
        Me.btnImportar.Tag = "T1001"
        Me.btnImportar.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(861, 1)
        Me.Panel7.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.lblAvisoTabelasGrupos)
        Me.Panel1.Controls.Add(Me.lblTabela)
        Me.Panel1.Controls.Add(Me.BarraProgresso1)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblOrigem)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(862, 431)
        Me.Panel1.TabIndex = 3
        '
        'ChkWeb
        '
        Me.ChkWeb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkWeb.AutoSize = True
        Me.ChkWeb.Location = New System.Drawing.Point(12, 6)
        Me.ChkWeb.Name = "ChkWeb"
        Me.ChkWeb.Size = New System.Drawing.Size(99, 17)
        Me.ChkWeb.TabIndex = 4
        Me.ChkWeb.Text = "Minha Licença"
        Me.ChkWeb.UseVisualStyleBackColor = True
        '
        'lblAvisoTabelasGrupos
        '
        Me.lblAvisoTabelasGrupos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAvisoTabelasGrupos.Location = New System.Drawing.Point(9, 37)
        Me.lblAvisoTabelasGrupos.Name = "lblAvisoTabelasGrupos"
        Me.lblAvisoTabelasGrupos.Size = New System.Drawing.Size(782, 35)
        Me.lblAvisoTabelasGrupos.TabIndex = 6
        Me.lblAvisoTabelasGrupos.Tag = "10009" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAvisoTabelasGrupos.Text = "Se o arquivo a ser importado for de grupos, selecione a tabela Grupos para que o " & _
    "programa possa importar corretamente."
        '
        'BtnImportarEquipamentos
        '
        Me.BtnImportarEquipamentos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarEquipamentos.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentos.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentos.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarEquipamentos.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarEquipamentos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarEquipamentos.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarEquipamentos.ForeColor = System.Drawing.Color.White
        Me.BtnImportarEquipamentos.Location = New System.Drawing.Point(706, 95)
        Me.BtnImportarEquipamentos.Name = "BtnImportarEquipamentos"
        Me.BtnImportarEquipamentos.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarEquipamentos.TabIndex = 3
        Me.BtnImportarEquipamentos.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarEquipamentos.Text = "Validar Arquivo"
        Me.BtnImportarEquipamentos.UseVisualStyleBackColor = False
        '
        'BtnImportarGrupo
        '
        Me.BtnImportarGrupo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarGrupo.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarGrupo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarGrupo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarGrupo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarGrupo.ForeColor = System.Drawing.Color.White
        Me.BtnImportarGrupo.Location = New System.Drawing.Point(705, 48)
        Me.BtnImportarGrupo.Name = "BtnImportarGrupo"
        Me.BtnImportarGrupo.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarGrupo.TabIndex = 1
        Me.BtnImportarGrupo.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarGrupo.Text = "Validar Arquivo"
        Me.BtnImportarGrupo.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 254)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(835, 143)
        Me.DataGridView1.TabIndex = 6
        '
        'rbGrupos
        '
        Me.rbGrupos.AutoSize = True
        Me.rbGrupos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbGrupos.Location = New System.Drawing.Point(15, 32)
        Me.rbGrupos.Name = "rbGrupos"
        Me.rbGrupos.Size = New System.Drawing.Size(62, 17)
        Me.rbGrupos.TabIndex = 0
        Me.rbGrupos.TabStop = True
        Me.rbGrupos.Tag = "10010" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbGrupos.Text = "Grupos"
        Me.rbGrupos.UseVisualStyleBackColor = True
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(5, 408)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblSalvando.Text = "Importando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'rbEquipamentos
        '
        Me.rbEquipamentos.AutoSize = True
        Me.rbEquipamentos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbEquipamentos.Location = New System.Drawing.Point(14, 76)
        Me.rbEquipamentos.Name = "rbEquipamentos"
        Me.rbEquipamentos.Size = New System.Drawing.Size(229, 17)
        Me.rbEquipamentos.TabIndex = 3
        Me.rbEquipamentos.TabStop = True
        Me.rbEquipamentos.Tag = "10008" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEquipamentos.Text = "Equipamentos/Dispositivos/Impressoras"
        Me.rbEquipamentos.UseVisualStyleBackColor = True
        '
        'lblOrigem
        '
        Me.lblOrigem.AutoSize = True
        Me.lblOrigem.Location = New System.Drawing.Point(12, 59)
        Me.lblOrigem.Name = "lblOrigem"
        Me.lblOrigem.Size = New System.Drawing.Size(48, 13)
        Me.lblOrigem.TabIndex = 7
        Me.lblOrigem.Tag = "10003" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblOrigem.Text = "Origem:"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Selecione a pasta de destino"
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabWeb)
        Me.TabControl1.Controls.Add(Me.TabFtp)
        Me.TabControl1.Controls.Add(Me.TabGoogle)
        Me.TabControl1.Location = New System.Drawing.Point(12, 66)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(835, 182)
        Me.TabControl1.TabIndex = 26
        '
        'TabWeb
        '
        Me.TabWeb.Controls.Add(Me.ChkWeb)
        Me.TabWeb.Controls.Add(Me.TxtUrlEquipamentos)
        Me.TabWeb.Controls.Add(Me.rbGrupos)
        Me.TabWeb.Controls.Add(Me.TxtUrlGrupos)
        Me.TabWeb.Controls.Add(Me.rbEquipamentos)
        Me.TabWeb.Controls.Add(Me.BtnImportarGrupo)
        Me.TabWeb.Controls.Add(Me.BtnImportarEquipamentos)
        Me.TabWeb.Location = New System.Drawing.Point(4, 22)
        Me.TabWeb.Name = "TabWeb"
        Me.TabWeb.Padding = New System.Windows.Forms.Padding(3)
        Me.TabWeb.Size = New System.Drawing.Size(827, 156)
        Me.TabWeb.TabIndex = 0
        Me.TabWeb.Text = "Web"
        Me.TabWeb.UseVisualStyleBackColor = True
        '
        'TabFtp
        '
        Me.TabFtp.Controls.Add(Me.Label6)
        Me.TabFtp.Controls.Add(Me.Label5)
        Me.TabFtp.Controls.Add(Me.BtnImportarGrupoFtp)
        Me.TabFtp.Controls.Add(Me.BtnImportarEquipamentosFtp)
        Me.TabFtp.Controls.Add(Me.rbGruposFtp)
        Me.TabFtp.Controls.Add(Me.rbEquipamentosFtp)
        Me.TabFtp.Controls.Add(Me.GroupBox1)
        Me.TabFtp.Controls.Add(Me.TxtUrlEquipamentosFtp)
        Me.TabFtp.Controls.Add(Me.TxtUrlGruposFtp)
        Me.TabFtp.Location = New System.Drawing.Point(4, 22)
        Me.TabFtp.Name = "TabFtp"
        Me.TabFtp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFtp.Size = New System.Drawing.Size(827, 156)
        Me.TabFtp.TabIndex = 1
        Me.TabFtp.Text = "FTP"
        Me.TabFtp.UseVisualStyleBackColor = True
        '
        'TabGoogle
        '
        Me.TabGoogle.Controls.Add(Me.Label1)
        Me.TabGoogle.Controls.Add(Me.rbGruposGoogle)
        Me.TabGoogle.Controls.Add(Me.rbEquipamentosGoogle)
        Me.TabGoogle.Controls.Add(Me.BtnImportarGrupoGoogle)
        Me.TabGoogle.Controls.Add(Me.BtnImportarEquipamentosGoogle)
        Me.TabGoogle.Controls.Add(Me.TxtUrlEquipamentosGoogle)
        Me.TabGoogle.Controls.Add(Me.TxtUrlGruposGoogle)
        Me.TabGoogle.Location = New System.Drawing.Point(4, 22)
        Me.TabGoogle.Name = "TabGoogle"
        Me.TabGoogle.Size = New System.Drawing.Size(827, 156)
        Me.TabGoogle.TabIndex = 2
        Me.TabGoogle.Text = "Google Drive"
        Me.TabGoogle.UseVisualStyleBackColor = True
        '
        'rbGruposGoogle
        '
        Me.rbGruposGoogle.AutoSize = True
        Me.rbGruposGoogle.Checked = True
        Me.rbGruposGoogle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbGruposGoogle.Location = New System.Drawing.Point(15, 32)
        Me.rbGruposGoogle.Name = "rbGruposGoogle"
        Me.rbGruposGoogle.Size = New System.Drawing.Size(62, 17)
        Me.rbGruposGoogle.TabIndex = 4
        Me.rbGruposGoogle.TabStop = True
        Me.rbGruposGoogle.Tag = "10010" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbGruposGoogle.Text = "Grupos"
        Me.rbGruposGoogle.UseVisualStyleBackColor = True
        '
        'rbEquipamentosGoogle
        '
        Me.rbEquipamentosGoogle.AutoSize = True
        Me.rbEquipamentosGoogle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbEquipamentosGoogle.Location = New System.Drawing.Point(14, 76)
        Me.rbEquipamentosGoogle.Name = "rbEquipamentosGoogle"
        Me.rbEquipamentosGoogle.Size = New System.Drawing.Size(229, 17)
        Me.rbEquipamentosGoogle.TabIndex = 8
        Me.rbEquipamentosGoogle.Tag = "10008" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEquipamentosGoogle.Text = "Equipamentos/Dispositivos/Impressoras"
        Me.rbEquipamentosGoogle.UseVisualStyleBackColor = True
        '
        'BtnImportarGrupoGoogle
        '
        Me.BtnImportarGrupoGoogle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarGrupoGoogle.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupoGoogle.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupoGoogle.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarGrupoGoogle.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarGrupoGoogle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarGrupoGoogle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarGrupoGoogle.ForeColor = System.Drawing.Color.White
        Me.BtnImportarGrupoGoogle.Location = New System.Drawing.Point(706, 48)
        Me.BtnImportarGrupoGoogle.Name = "BtnImportarGrupoGoogle"
        Me.BtnImportarGrupoGoogle.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarGrupoGoogle.TabIndex = 6
        Me.BtnImportarGrupoGoogle.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarGrupoGoogle.Text = "Validar Arquivo"
        Me.BtnImportarGrupoGoogle.UseVisualStyleBackColor = False
        '
        'BtnImportarEquipamentosGoogle
        '
        Me.BtnImportarEquipamentosGoogle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarEquipamentosGoogle.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentosGoogle.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentosGoogle.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarEquipamentosGoogle.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarEquipamentosGoogle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarEquipamentosGoogle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarEquipamentosGoogle.ForeColor = System.Drawing.Color.White
        Me.BtnImportarEquipamentosGoogle.Location = New System.Drawing.Point(707, 95)
        Me.BtnImportarEquipamentosGoogle.Name = "BtnImportarEquipamentosGoogle"
        Me.BtnImportarEquipamentosGoogle.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarEquipamentosGoogle.TabIndex = 9
        Me.BtnImportarEquipamentosGoogle.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarEquipamentosGoogle.Text = "Validar Arquivo"
        Me.BtnImportarEquipamentosGoogle.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(205, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Inclua a URL gerada pelo Google Drive"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TxtSenha)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TxtUsuario)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 140)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Autenticação"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Usuário"
        '
        'TxtUsuario
        '
        Me.TxtUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUsuario.Location = New System.Drawing.Point(6, 40)
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.Size = New System.Drawing.Size(178, 22)
        Me.TxtUsuario.TabIndex = 2
        Me.TxtUsuario.UseSystemPasswordChar = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Senha"
        '
        'TxtSenha
        '
        Me.TxtSenha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSenha.Location = New System.Drawing.Point(6, 78)
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.Size = New System.Drawing.Size(178, 22)
        Me.TxtSenha.TabIndex = 3
        Me.TxtSenha.UseSystemPasswordChar = True
        '
        'rbGruposFtp
        '
        Me.rbGruposFtp.AutoSize = True
        Me.rbGruposFtp.Checked = True
        Me.rbGruposFtp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbGruposFtp.Location = New System.Drawing.Point(212, 59)
        Me.rbGruposFtp.Name = "rbGruposFtp"
        Me.rbGruposFtp.Size = New System.Drawing.Size(62, 17)
        Me.rbGruposFtp.TabIndex = 4
        Me.rbGruposFtp.TabStop = True
        Me.rbGruposFtp.Tag = "10010" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbGruposFtp.Text = "Grupos"
        Me.rbGruposFtp.UseVisualStyleBackColor = True
        '
        'rbEquipamentosFtp
        '
        Me.rbEquipamentosFtp.AutoSize = True
        Me.rbEquipamentosFtp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbEquipamentosFtp.Location = New System.Drawing.Point(211, 103)
        Me.rbEquipamentosFtp.Name = "rbEquipamentosFtp"
        Me.rbEquipamentosFtp.Size = New System.Drawing.Size(229, 17)
        Me.rbEquipamentosFtp.TabIndex = 7
        Me.rbEquipamentosFtp.Tag = "10008" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rbEquipamentosFtp.Text = "Equipamentos/Dispositivos/Impressoras"
        Me.rbEquipamentosFtp.UseVisualStyleBackColor = True
        '
        'BtnImportarGrupoFtp
        '
        Me.BtnImportarGrupoFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarGrupoFtp.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupoFtp.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarGrupoFtp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarGrupoFtp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarGrupoFtp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarGrupoFtp.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarGrupoFtp.ForeColor = System.Drawing.Color.White
        Me.BtnImportarGrupoFtp.Location = New System.Drawing.Point(706, 74)
        Me.BtnImportarGrupoFtp.Name = "BtnImportarGrupoFtp"
        Me.BtnImportarGrupoFtp.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarGrupoFtp.TabIndex = 8
        Me.BtnImportarGrupoFtp.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarGrupoFtp.Text = "Validar Arquivo"
        Me.BtnImportarGrupoFtp.UseVisualStyleBackColor = False
        '
        'BtnImportarEquipamentosFtp
        '
        Me.BtnImportarEquipamentosFtp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnImportarEquipamentosFtp.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentosFtp.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnImportarEquipamentosFtp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.BtnImportarEquipamentosFtp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.BtnImportarEquipamentosFtp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnImportarEquipamentosFtp.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnImportarEquipamentosFtp.ForeColor = System.Drawing.Color.White
        Me.BtnImportarEquipamentosFtp.Location = New System.Drawing.Point(707, 121)
        Me.BtnImportarEquipamentosFtp.Name = "BtnImportarEquipamentosFtp"
        Me.BtnImportarEquipamentosFtp.Size = New System.Drawing.Size(104, 24)
        Me.BtnImportarEquipamentosFtp.TabIndex = 9
        Me.BtnImportarEquipamentosFtp.Tag = "10011" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnImportarEquipamentosFtp.Text = "Validar Arquivo"
        Me.BtnImportarEquipamentosFtp.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(212, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(378, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Digite nos campos abaixo o caminho completo do arquivo a ser copiado"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(212, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(196, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Ex. ftp://ftp.dominio.com/grupos.xml"
        '
        'TxtUrlEquipamentos
        '
        Me.TxtUrlEquipamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlEquipamentos.ExibirImagem = False
        Me.TxtUrlEquipamentos.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlEquipamentos.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlEquipamentos.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlEquipamentos.Location = New System.Drawing.Point(14, 97)
        Me.TxtUrlEquipamentos.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlEquipamentos.Name = "TxtUrlEquipamentos"
        Me.TxtUrlEquipamentos.Size = New System.Drawing.Size(685, 22)
        Me.TxtUrlEquipamentos.TabIndex = 2
        Me.TxtUrlEquipamentos.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlEquipamentos.TextoVazioDescricao = "https://dominio.com/EQUIPAMENTOS.xml"
        Me.TxtUrlEquipamentos.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Url
        '
        'TxtUrlGrupos
        '
        Me.TxtUrlGrupos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlGrupos.ExibirImagem = False
        Me.TxtUrlGrupos.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlGrupos.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlGrupos.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlGrupos.Location = New System.Drawing.Point(14, 50)
        Me.TxtUrlGrupos.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlGrupos.Name = "TxtUrlGrupos"
        Me.TxtUrlGrupos.Size = New System.Drawing.Size(685, 22)
        Me.TxtUrlGrupos.TabIndex = 0
        Me.TxtUrlGrupos.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlGrupos.TextoVazioDescricao = "https://dominio.com/GRUPOS.xml"
        Me.TxtUrlGrupos.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Url
        '
        'TxtUrlEquipamentosFtp
        '
        Me.TxtUrlEquipamentosFtp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlEquipamentosFtp.ExibirImagem = False
        Me.TxtUrlEquipamentosFtp.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlEquipamentosFtp.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlEquipamentosFtp.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlEquipamentosFtp.Location = New System.Drawing.Point(211, 124)
        Me.TxtUrlEquipamentosFtp.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlEquipamentosFtp.Name = "TxtUrlEquipamentosFtp"
        Me.TxtUrlEquipamentosFtp.Size = New System.Drawing.Size(489, 22)
        Me.TxtUrlEquipamentosFtp.TabIndex = 6
        Me.TxtUrlEquipamentosFtp.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlEquipamentosFtp.TextoVazioDescricao = "ftp://ftp.dominio.com/equipamentos.xml"
        Me.TxtUrlEquipamentosFtp.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Ftp
        '
        'TxtUrlGruposFtp
        '
        Me.TxtUrlGruposFtp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlGruposFtp.ExibirImagem = False
        Me.TxtUrlGruposFtp.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlGruposFtp.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlGruposFtp.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlGruposFtp.Location = New System.Drawing.Point(211, 77)
        Me.TxtUrlGruposFtp.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlGruposFtp.Name = "TxtUrlGruposFtp"
        Me.TxtUrlGruposFtp.Size = New System.Drawing.Size(489, 22)
        Me.TxtUrlGruposFtp.TabIndex = 5
        Me.TxtUrlGruposFtp.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlGruposFtp.TextoVazioDescricao = "ftp://ftp.dominio.com/grupos.xml"
        Me.TxtUrlGruposFtp.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Ftp
        '
        'TxtUrlEquipamentosGoogle
        '
        Me.TxtUrlEquipamentosGoogle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlEquipamentosGoogle.ExibirImagem = False
        Me.TxtUrlEquipamentosGoogle.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlEquipamentosGoogle.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlEquipamentosGoogle.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlEquipamentosGoogle.Location = New System.Drawing.Point(14, 97)
        Me.TxtUrlEquipamentosGoogle.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlEquipamentosGoogle.Name = "TxtUrlEquipamentosGoogle"
        Me.TxtUrlEquipamentosGoogle.Size = New System.Drawing.Size(685, 22)
        Me.TxtUrlEquipamentosGoogle.TabIndex = 7
        Me.TxtUrlEquipamentosGoogle.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlEquipamentosGoogle.TextoVazioDescricao = "https://drive.google.com/file/d/sB2r-E8g-ugDqe95N2paqakU/view?usp=sharing&resource" & _
    "key=1-sdsdISD8js92klaSDS"
        Me.TxtUrlEquipamentosGoogle.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Url
        '
        'TxtUrlGruposGoogle
        '
        Me.TxtUrlGruposGoogle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUrlGruposGoogle.ExibirImagem = False
        Me.TxtUrlGruposGoogle.ForeColor = System.Drawing.Color.Black
        Me.TxtUrlGruposGoogle.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtUrlGruposGoogle.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtUrlGruposGoogle.Location = New System.Drawing.Point(14, 50)
        Me.TxtUrlGruposGoogle.LostFocusColor = System.Drawing.Color.White
        Me.TxtUrlGruposGoogle.Name = "TxtUrlGruposGoogle"
        Me.TxtUrlGruposGoogle.Size = New System.Drawing.Size(685, 22)
        Me.TxtUrlGruposGoogle.TabIndex = 5
        Me.TxtUrlGruposGoogle.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtUrlGruposGoogle.TextoVazioDescricao = "https://drive.google.com/file/d/sB2r-E8g-ugDqe95N2paqakU/view?usp=sharing&resource" & _
    "key=1-sdsdISD8js92klaSDS"
        Me.TxtUrlGruposGoogle.Tipo = SYBEVAN.TextBoxEmailUrl.TipoObjeto.Url
        '
        'BarraProgresso1
        '
        Me.BarraProgresso1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BarraProgresso1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BarraProgresso1.Location = New System.Drawing.Point(667, 408)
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
        'FrmAtualizarWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 431)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(878, 470)
        Me.Name = "FrmAtualizarWeb"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Atualizar via Web"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabWeb.ResumeLayout(False)
        Me.TabWeb.PerformLayout()
        Me.TabFtp.ResumeLayout(False)
        Me.TabFtp.PerformLayout()
        Me.TabGoogle.ResumeLayout(False)
        Me.TabGoogle.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BarraProgresso1 As BarraProgresso
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblTabela As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnImportar As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnImportarGrupo As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents lblAvisoTabelasGrupos As System.Windows.Forms.Label
    Friend WithEvents rbGrupos As System.Windows.Forms.RadioButton
    Friend WithEvents rbEquipamentos As System.Windows.Forms.RadioButton
    Friend WithEvents lblOrigem As System.Windows.Forms.Label
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnImportarEquipamentos As System.Windows.Forms.Button
    Friend WithEvents ChkWeb As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSalvar As System.Windows.Forms.Button
    Friend WithEvents TxtUrlEquipamentos As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents TxtUrlGrupos As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabWeb As System.Windows.Forms.TabPage
    Friend WithEvents TabFtp As System.Windows.Forms.TabPage
    Friend WithEvents TabGoogle As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtUrlEquipamentosGoogle As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents rbGruposGoogle As System.Windows.Forms.RadioButton
    Friend WithEvents TxtUrlGruposGoogle As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents rbEquipamentosGoogle As System.Windows.Forms.RadioButton
    Friend WithEvents BtnImportarGrupoGoogle As System.Windows.Forms.Button
    Friend WithEvents BtnImportarEquipamentosGoogle As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSenha As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnImportarGrupoFtp As System.Windows.Forms.Button
    Friend WithEvents BtnImportarEquipamentosFtp As System.Windows.Forms.Button
    Friend WithEvents TxtUrlEquipamentosFtp As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents rbGruposFtp As System.Windows.Forms.RadioButton
    Friend WithEvents TxtUrlGruposFtp As SYBEVAN.TextBoxEmailUrl
    Friend WithEvents rbEquipamentosFtp As System.Windows.Forms.RadioButton
End Class
