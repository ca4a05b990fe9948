<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAutenticacao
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
        Me.StatusStrip4 = New System.Windows.Forms.StatusStrip()
        Me.LblAcaoConexao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblMensagemConexao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblCodigoConexao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtSenha = New SYBEVAN.TextBoxSenha()
        Me.ChkAbrirBancoAbertura = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtUsuario = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtPrevilegio = New SYBEVAN.NewComboBox()
        Me.TxtServidor = New SYBEVAN.NewComboBox()
        Me.TxtAutenticacao = New SYBEVAN.NewComboBox()
        Me.TxtTipoBanco = New SYBEVAN.NewComboBox()
        Me.TxtPorta = New System.Windows.Forms.NumericUpDown()
        Me.LblPorta = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OraclePrevilegio = New System.Windows.Forms.Label()
        Me.LblServidor = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.BtnNovaConexao = New System.Windows.Forms.ToolStripButton()
        Me.BtnExcluirConexao = New System.Windows.Forms.ToolStripButton()
        Me.BtnSalvarConexao = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnAbrirBanco = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BntBuscarConexoesSalvas = New System.Windows.Forms.ToolStripButton()
        Me.PicLogoBanco = New System.Windows.Forms.PictureBox()
        Me.StatusStrip4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.TxtPorta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.PicLogoBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip4
        '
        Me.StatusStrip4.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblAcaoConexao, Me.LblMensagemConexao, Me.LblCodigoConexao})
        Me.StatusStrip4.Location = New System.Drawing.Point(0, 466)
        Me.StatusStrip4.Name = "StatusStrip4"
        Me.StatusStrip4.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip4.Size = New System.Drawing.Size(442, 22)
        Me.StatusStrip4.SizingGrip = False
        Me.StatusStrip4.TabIndex = 10
        '
        'LblAcaoConexao
        '
        Me.LblAcaoConexao.ForeColor = System.Drawing.Color.Green
        Me.LblAcaoConexao.Image = Global.SYBEVAN.My.Resources.Resources.incluir16x16
        Me.LblAcaoConexao.Name = "LblAcaoConexao"
        Me.LblAcaoConexao.Size = New System.Drawing.Size(16, 17)
        Me.LblAcaoConexao.Tag = "novo"
        '
        'LblMensagemConexao
        '
        Me.LblMensagemConexao.Name = "LblMensagemConexao"
        Me.LblMensagemConexao.Size = New System.Drawing.Size(406, 17)
        Me.LblMensagemConexao.Spring = True
        '
        'LblCodigoConexao
        '
        Me.LblCodigoConexao.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.LblCodigoConexao.Name = "LblCodigoConexao"
        Me.LblCodigoConexao.Size = New System.Drawing.Size(0, 17)
        Me.LblCodigoConexao.Tag = "0"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.TxtSenha)
        Me.Panel4.Controls.Add(Me.ChkAbrirBancoAbertura)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.TxtUsuario)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 325)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(442, 141)
        Me.Panel4.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Senha"
        '
        'TxtSenha
        '
        Me.TxtSenha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSenha.ExibirImagem = False
        Me.TxtSenha.ForeColor = System.Drawing.Color.Black
        Me.TxtSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtSenha.Location = New System.Drawing.Point(16, 78)
        Me.TxtSenha.LostFocusColor = System.Drawing.Color.White
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.ReadOnly = True
        Me.TxtSenha.Size = New System.Drawing.Size(414, 23)
        Me.TxtSenha.TabIndex = 0
        Me.TxtSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtSenha.TextoVazioDescricao = ""
        Me.TxtSenha.UseSystemPasswordChar = True
        '
        'ChkAbrirBancoAbertura
        '
        Me.ChkAbrirBancoAbertura.AutoSize = True
        Me.ChkAbrirBancoAbertura.Location = New System.Drawing.Point(16, 113)
        Me.ChkAbrirBancoAbertura.Name = "ChkAbrirBancoAbertura"
        Me.ChkAbrirBancoAbertura.Size = New System.Drawing.Size(208, 19)
        Me.ChkAbrirBancoAbertura.TabIndex = 2
        Me.ChkAbrirBancoAbertura.Text = "Abrir automaticamente as tabelas?"
        Me.ChkAbrirBancoAbertura.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 15)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Usuário"
        '
        'TxtUsuario
        '
        Me.TxtUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUsuario.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUsuario.Location = New System.Drawing.Point(16, 30)
        Me.TxtUsuario.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.ReadOnly = True
        Me.TxtUsuario.Size = New System.Drawing.Size(414, 25)
        Me.TxtUsuario.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TxtPrevilegio)
        Me.Panel1.Controls.Add(Me.TxtServidor)
        Me.Panel1.Controls.Add(Me.TxtAutenticacao)
        Me.Panel1.Controls.Add(Me.TxtTipoBanco)
        Me.Panel1.Controls.Add(Me.TxtPorta)
        Me.Panel1.Controls.Add(Me.LblPorta)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.OraclePrevilegio)
        Me.Panel1.Controls.Add(Me.LblServidor)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 140)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(442, 185)
        Me.Panel1.TabIndex = 13
        '
        'TxtPrevilegio
        '
        Me.TxtPrevilegio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPrevilegio.BackColor = System.Drawing.Color.White
        Me.TxtPrevilegio.BorderColor = System.Drawing.Color.Gray
        Me.TxtPrevilegio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtPrevilegio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtPrevilegio.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPrevilegio.FormattingEnabled = True
        Me.TxtPrevilegio.Items.AddRange(New Object() {"Standard", "SYSDBA", "SYSOPER"})
        Me.TxtPrevilegio.Location = New System.Drawing.Point(294, 145)
        Me.TxtPrevilegio.Name = "TxtPrevilegio"
        Me.TxtPrevilegio.Size = New System.Drawing.Size(134, 25)
        Me.TxtPrevilegio.TabIndex = 4
        '
        'TxtServidor
        '
        Me.TxtServidor.BackColor = System.Drawing.Color.White
        Me.TxtServidor.BorderColor = System.Drawing.Color.Gray
        Me.TxtServidor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtServidor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtServidor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtServidor.FormattingEnabled = True
        Me.TxtServidor.Location = New System.Drawing.Point(14, 87)
        Me.TxtServidor.Name = "TxtServidor"
        Me.TxtServidor.Size = New System.Drawing.Size(326, 25)
        Me.TxtServidor.TabIndex = 1
        '
        'TxtAutenticacao
        '
        Me.TxtAutenticacao.BackColor = System.Drawing.Color.White
        Me.TxtAutenticacao.BorderColor = System.Drawing.Color.Gray
        Me.TxtAutenticacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtAutenticacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtAutenticacao.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtAutenticacao.FormattingEnabled = True
        Me.TxtAutenticacao.Items.AddRange(New Object() {"", "Autenticação do Windows", "Autenticação SQL Server"})
        Me.TxtAutenticacao.Location = New System.Drawing.Point(14, 145)
        Me.TxtAutenticacao.Name = "TxtAutenticacao"
        Me.TxtAutenticacao.Size = New System.Drawing.Size(269, 25)
        Me.TxtAutenticacao.TabIndex = 3
        '
        'TxtTipoBanco
        '
        Me.TxtTipoBanco.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTipoBanco.BackColor = System.Drawing.Color.White
        Me.TxtTipoBanco.BorderColor = System.Drawing.Color.Gray
        Me.TxtTipoBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtTipoBanco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtTipoBanco.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTipoBanco.FormattingEnabled = True
        Me.TxtTipoBanco.Items.AddRange(New Object() {"", "MS SQL SERVER", "MS ACCESS", "SQLITE", "MYSQL", "ORACLE", "POSTGRES"})
        Me.TxtTipoBanco.Location = New System.Drawing.Point(14, 30)
        Me.TxtTipoBanco.Name = "TxtTipoBanco"
        Me.TxtTipoBanco.Size = New System.Drawing.Size(413, 25)
        Me.TxtTipoBanco.TabIndex = 0
        '
        'TxtPorta
        '
        Me.TxtPorta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPorta.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPorta.Location = New System.Drawing.Point(346, 87)
        Me.TxtPorta.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.TxtPorta.Name = "TxtPorta"
        Me.TxtPorta.Size = New System.Drawing.Size(82, 25)
        Me.TxtPorta.TabIndex = 2
        Me.TxtPorta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtPorta.Visible = False
        '
        'LblPorta
        '
        Me.LblPorta.AutoSize = True
        Me.LblPorta.Location = New System.Drawing.Point(343, 65)
        Me.LblPorta.Name = "LblPorta"
        Me.LblPorta.Size = New System.Drawing.Size(35, 15)
        Me.LblPorta.TabIndex = 5
        Me.LblPorta.Text = "Porta"
        Me.LblPorta.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(14, 6)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Tipo de Banco de Dados"
        '
        'OraclePrevilegio
        '
        Me.OraclePrevilegio.AutoSize = True
        Me.OraclePrevilegio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OraclePrevilegio.Location = New System.Drawing.Point(290, 122)
        Me.OraclePrevilegio.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.OraclePrevilegio.Name = "OraclePrevilegio"
        Me.OraclePrevilegio.Size = New System.Drawing.Size(59, 15)
        Me.OraclePrevilegio.TabIndex = 4
        Me.OraclePrevilegio.Text = "Previlégio"
        '
        'LblServidor
        '
        Me.LblServidor.AutoSize = True
        Me.LblServidor.BackColor = System.Drawing.Color.White
        Me.LblServidor.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblServidor.ForeColor = System.Drawing.Color.Black
        Me.LblServidor.Location = New System.Drawing.Point(14, 65)
        Me.LblServidor.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LblServidor.Name = "LblServidor"
        Me.LblServidor.Size = New System.Drawing.Size(50, 15)
        Me.LblServidor.TabIndex = 0
        Me.LblServidor.Text = "Servidor"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 122)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Autenticação"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.Color.White
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnNovaConexao, Me.BtnExcluirConexao, Me.BtnSalvarConexao, Me.ToolStripSeparator1, Me.BtnAbrirBanco, Me.ToolStripSeparator2, Me.BntBuscarConexoesSalvas})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 115)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(442, 25)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'BtnNovaConexao
        '
        Me.BtnNovaConexao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnNovaConexao.Image = Global.SYBEVAN.My.Resources.Resources.adicionarconexao16x16
        Me.BtnNovaConexao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnNovaConexao.Name = "BtnNovaConexao"
        Me.BtnNovaConexao.Size = New System.Drawing.Size(23, 22)
        Me.BtnNovaConexao.Text = "Nova Conexão"
        '
        'BtnExcluirConexao
        '
        Me.BtnExcluirConexao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnExcluirConexao.Image = Global.SYBEVAN.My.Resources.Resources.excluirconexao16x16
        Me.BtnExcluirConexao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExcluirConexao.Name = "BtnExcluirConexao"
        Me.BtnExcluirConexao.Size = New System.Drawing.Size(23, 22)
        Me.BtnExcluirConexao.Text = "Excluir"
        '
        'BtnSalvarConexao
        '
        Me.BtnSalvarConexao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnSalvarConexao.Image = Global.SYBEVAN.My.Resources.Resources.salvar16x16
        Me.BtnSalvarConexao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSalvarConexao.Name = "BtnSalvarConexao"
        Me.BtnSalvarConexao.Size = New System.Drawing.Size(23, 22)
        Me.BtnSalvarConexao.Text = "Salvar"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnAbrirBanco
        '
        Me.BtnAbrirBanco.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAbrirBanco.Enabled = False
        Me.BtnAbrirBanco.Image = Global.SYBEVAN.My.Resources.Resources.executar16x16
        Me.BtnAbrirBanco.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAbrirBanco.Name = "BtnAbrirBanco"
        Me.BtnAbrirBanco.Size = New System.Drawing.Size(23, 22)
        Me.BtnAbrirBanco.Text = "Abrir Conexão Selecionada"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BntBuscarConexoesSalvas
        '
        Me.BntBuscarConexoesSalvas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BntBuscarConexoesSalvas.Image = Global.SYBEVAN.My.Resources.Resources.lupa
        Me.BntBuscarConexoesSalvas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BntBuscarConexoesSalvas.Name = "BntBuscarConexoesSalvas"
        Me.BntBuscarConexoesSalvas.Size = New System.Drawing.Size(23, 22)
        Me.BntBuscarConexoesSalvas.Text = "Procurar por conexão"
        '
        'PicLogoBanco
        '
        Me.PicLogoBanco.Dock = System.Windows.Forms.DockStyle.Top
        Me.PicLogoBanco.Image = Global.SYBEVAN.My.Resources.Resources.sqlserver
        Me.PicLogoBanco.Location = New System.Drawing.Point(0, 0)
        Me.PicLogoBanco.Name = "PicLogoBanco"
        Me.PicLogoBanco.Size = New System.Drawing.Size(442, 115)
        Me.PicLogoBanco.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicLogoBanco.TabIndex = 3
        Me.PicLogoBanco.TabStop = False
        '
        'FrmAutenticacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(442, 488)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip4)
        Me.Controls.Add(Me.PicLogoBanco)
        Me.Controls.Add(Me.StatusStrip4)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmAutenticacao"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conexão"
        Me.StatusStrip4.ResumeLayout(False)
        Me.StatusStrip4.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.TxtPorta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        CType(Me.PicLogoBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip4 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblMensagemConexao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblCodigoConexao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblAcaoConexao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ChkAbrirBancoAbertura As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtPrevilegio As SYBEVAN.NewComboBox
    Friend WithEvents TxtServidor As SYBEVAN.NewComboBox
    Friend WithEvents TxtAutenticacao As SYBEVAN.NewComboBox
    Friend WithEvents TxtTipoBanco As SYBEVAN.NewComboBox
    Friend WithEvents TxtPorta As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblPorta As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents OraclePrevilegio As System.Windows.Forms.Label
    Friend WithEvents LblServidor As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnNovaConexao As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnExcluirConexao As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnSalvarConexao As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnAbrirBanco As System.Windows.Forms.ToolStripButton
    Friend WithEvents PicLogoBanco As System.Windows.Forms.PictureBox
    Friend WithEvents TxtSenha As SYBEVAN.TextBoxSenha
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BntBuscarConexoesSalvas As System.Windows.Forms.ToolStripButton
End Class
