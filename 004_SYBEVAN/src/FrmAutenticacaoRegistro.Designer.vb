<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAutenticacaoRegistro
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblAcao = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TxtPrevilegio = New SYBEVAN.NewComboBox()
        Me.TxtPorta = New System.Windows.Forms.NumericUpDown()
        Me.LblPorta = New System.Windows.Forms.Label()
        Me.LblOraclePrevilegio = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnNovo = New System.Windows.Forms.ToolStripButton()
        Me.BntSalvar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnExcluir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TxtSenha = New SYBEVAN.TextBoxSenha()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblBancoDados = New System.Windows.Forms.Label()
        Me.LblServidor = New System.Windows.Forms.Label()
        Me.TxtUsuario = New System.Windows.Forms.TextBox()
        Me.TxtTipoBanco = New SYBEVAN.NewComboBox()
        Me.TxtBancoDados = New System.Windows.Forms.TextBox()
        Me.TxtServidor = New System.Windows.Forms.TextBox()
        Me.TxtAutenticacao = New SYBEVAN.NewComboBox()
        Me.LblCodigoConexao = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TxtPorta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LblAcao)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(4)
        Me.Panel1.Size = New System.Drawing.Size(647, 342)
        Me.Panel1.TabIndex = 2
        '
        'LblAcao
        '
        Me.LblAcao.AutoSize = True
        Me.LblAcao.Location = New System.Drawing.Point(7, 4)
        Me.LblAcao.Name = "LblAcao"
        Me.LblAcao.Size = New System.Drawing.Size(31, 13)
        Me.LblAcao.TabIndex = 3
        Me.LblAcao.Text = "novo"
        Me.LblAcao.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TxtPrevilegio)
        Me.Panel2.Controls.Add(Me.TxtPorta)
        Me.Panel2.Controls.Add(Me.LblPorta)
        Me.Panel2.Controls.Add(Me.LblOraclePrevilegio)
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Controls.Add(Me.TxtSenha)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.LblBancoDados)
        Me.Panel2.Controls.Add(Me.LblServidor)
        Me.Panel2.Controls.Add(Me.TxtUsuario)
        Me.Panel2.Controls.Add(Me.TxtTipoBanco)
        Me.Panel2.Controls.Add(Me.TxtBancoDados)
        Me.Panel2.Controls.Add(Me.TxtServidor)
        Me.Panel2.Controls.Add(Me.TxtAutenticacao)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(639, 334)
        Me.Panel2.TabIndex = 15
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
        Me.TxtPrevilegio.Location = New System.Drawing.Point(481, 147)
        Me.TxtPrevilegio.Name = "TxtPrevilegio"
        Me.TxtPrevilegio.Size = New System.Drawing.Size(143, 25)
        Me.TxtPrevilegio.TabIndex = 15
        Me.TxtPrevilegio.Visible = False
        '
        'TxtPorta
        '
        Me.TxtPorta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPorta.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPorta.Location = New System.Drawing.Point(402, 147)
        Me.TxtPorta.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.TxtPorta.Name = "TxtPorta"
        Me.TxtPorta.Size = New System.Drawing.Size(82, 25)
        Me.TxtPorta.TabIndex = 14
        Me.TxtPorta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TxtPorta.Visible = False
        '
        'LblPorta
        '
        Me.LblPorta.AutoSize = True
        Me.LblPorta.Location = New System.Drawing.Point(390, 128)
        Me.LblPorta.Name = "LblPorta"
        Me.LblPorta.Size = New System.Drawing.Size(32, 13)
        Me.LblPorta.TabIndex = 17
        Me.LblPorta.Text = "Porta"
        Me.LblPorta.Visible = False
        '
        'LblOraclePrevilegio
        '
        Me.LblOraclePrevilegio.AutoSize = True
        Me.LblOraclePrevilegio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOraclePrevilegio.Location = New System.Drawing.Point(478, 128)
        Me.LblOraclePrevilegio.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LblOraclePrevilegio.Name = "LblOraclePrevilegio"
        Me.LblOraclePrevilegio.Size = New System.Drawing.Size(59, 15)
        Me.LblOraclePrevilegio.TabIndex = 16
        Me.LblOraclePrevilegio.Text = "Previlégio"
        Me.LblOraclePrevilegio.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnNovo, Me.BntSalvar, Me.ToolStripSeparator1, Me.BtnExcluir, Me.ToolStripSeparator2})
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 2)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(635, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnNovo
        '
        Me.BtnNovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnNovo.Image = My.Resources.Resources.novo16x16
        Me.BtnNovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnNovo.Name = "BtnNovo"
        Me.BtnNovo.Size = New System.Drawing.Size(23, 22)
        Me.BtnNovo.Text = "Novo"
        Me.BtnNovo.ToolTipText = "Nova conexão"
        '
        'BntSalvar
        '
        Me.BntSalvar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BntSalvar.Image = My.Resources.Resources.salvar16x16
        Me.BntSalvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BntSalvar.Name = "BntSalvar"
        Me.BntSalvar.Size = New System.Drawing.Size(23, 22)
        Me.BntSalvar.Text = "ToolStripButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnExcluir
        '
        Me.BtnExcluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnExcluir.Image = My.Resources.Resources.excluir24x24
        Me.BtnExcluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExcluir.Name = "BtnExcluir"
        Me.BtnExcluir.Size = New System.Drawing.Size(23, 22)
        Me.BtnExcluir.Text = "ToolStripButton3"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TxtSenha
        '
        Me.TxtSenha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSenha.ExibirImagem = False
        Me.TxtSenha.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtSenha.ForeColor = System.Drawing.Color.Black
        Me.TxtSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtSenha.Location = New System.Drawing.Point(9, 294)
        Me.TxtSenha.LostFocusColor = System.Drawing.Color.White
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.ReadOnly = True
        Me.TxtSenha.Size = New System.Drawing.Size(613, 23)
        Me.TxtSenha.TabIndex = 13
        Me.TxtSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtSenha.TextoVazioDescricao = ""
        Me.TxtSenha.UseSystemPasswordChar = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label5.Location = New System.Drawing.Point(9, 37)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(613, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "10059"
        Me.Label5.Text = "Tipo de Banco de Dados"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(9, 275)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(613, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Tag = "10069"
        Me.Label1.Text = "Senha"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(9, 84)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(613, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "10067"
        Me.Label3.Text = "Autenticação"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label2.Location = New System.Drawing.Point(9, 227)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(613, 15)
        Me.Label2.TabIndex = 10
        Me.Label2.Tag = "10068"
        Me.Label2.Text = "Usuário"
        '
        'LblBancoDados
        '
        Me.LblBancoDados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblBancoDados.BackColor = System.Drawing.Color.White
        Me.LblBancoDados.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LblBancoDados.ForeColor = System.Drawing.Color.Black
        Me.LblBancoDados.Location = New System.Drawing.Point(11, 177)
        Me.LblBancoDados.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LblBancoDados.Name = "LblBancoDados"
        Me.LblBancoDados.Size = New System.Drawing.Size(613, 15)
        Me.LblBancoDados.TabIndex = 8
        Me.LblBancoDados.Tag = "10049"
        Me.LblBancoDados.Text = "Banco de Dados (Padrão)"
        '
        'LblServidor
        '
        Me.LblServidor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblServidor.AutoSize = True
        Me.LblServidor.BackColor = System.Drawing.Color.White
        Me.LblServidor.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.LblServidor.ForeColor = System.Drawing.Color.Black
        Me.LblServidor.Location = New System.Drawing.Point(11, 128)
        Me.LblServidor.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.LblServidor.Name = "LblServidor"
        Me.LblServidor.Size = New System.Drawing.Size(50, 15)
        Me.LblServidor.TabIndex = 6
        Me.LblServidor.Tag = "10066"
        Me.LblServidor.Text = "Servidor"
        '
        'TxtUsuario
        '
        Me.TxtUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtUsuario.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtUsuario.Location = New System.Drawing.Point(9, 247)
        Me.TxtUsuario.Margin = New System.Windows.Forms.Padding(6)
        Me.TxtUsuario.Name = "TxtUsuario"
        Me.TxtUsuario.ReadOnly = True
        Me.TxtUsuario.Size = New System.Drawing.Size(613, 23)
        Me.TxtUsuario.TabIndex = 11
        '
        'TxtTipoBanco
        '
        Me.TxtTipoBanco.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtTipoBanco.BackColor = System.Drawing.Color.White
        Me.TxtTipoBanco.BorderColor = System.Drawing.Color.Gray
        Me.TxtTipoBanco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtTipoBanco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtTipoBanco.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtTipoBanco.FormattingEnabled = True
        Me.TxtTipoBanco.Items.AddRange(New Object() {"", "MS SQL SERVER", "MS ACCESS", "SQLITE", "MYSQL", "ORACLE", "POSTGRES"})
        Me.TxtTipoBanco.Location = New System.Drawing.Point(9, 58)
        Me.TxtTipoBanco.Name = "TxtTipoBanco"
        Me.TxtTipoBanco.Size = New System.Drawing.Size(613, 23)
        Me.TxtTipoBanco.TabIndex = 1
        '
        'TxtBancoDados
        '
        Me.TxtBancoDados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtBancoDados.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtBancoDados.Location = New System.Drawing.Point(11, 196)
        Me.TxtBancoDados.Name = "TxtBancoDados"
        Me.TxtBancoDados.Size = New System.Drawing.Size(613, 23)
        Me.TxtBancoDados.TabIndex = 9
        '
        'TxtServidor
        '
        Me.TxtServidor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtServidor.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtServidor.Location = New System.Drawing.Point(11, 149)
        Me.TxtServidor.Name = "TxtServidor"
        Me.TxtServidor.Size = New System.Drawing.Size(385, 23)
        Me.TxtServidor.TabIndex = 7
        '
        'TxtAutenticacao
        '
        Me.TxtAutenticacao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtAutenticacao.BackColor = System.Drawing.Color.White
        Me.TxtAutenticacao.BorderColor = System.Drawing.Color.Gray
        Me.TxtAutenticacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtAutenticacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TxtAutenticacao.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.TxtAutenticacao.FormattingEnabled = True
        Me.TxtAutenticacao.Items.AddRange(New Object() {"", "Autenticação do Windows", "Autenticação SQL Server"})
        Me.TxtAutenticacao.Location = New System.Drawing.Point(11, 102)
        Me.TxtAutenticacao.Name = "TxtAutenticacao"
        Me.TxtAutenticacao.Size = New System.Drawing.Size(613, 23)
        Me.TxtAutenticacao.TabIndex = 5
        '
        'LblCodigoConexao
        '
        Me.LblCodigoConexao.AutoSize = True
        Me.LblCodigoConexao.Location = New System.Drawing.Point(0, 0)
        Me.LblCodigoConexao.Name = "LblCodigoConexao"
        Me.LblCodigoConexao.Size = New System.Drawing.Size(13, 13)
        Me.LblCodigoConexao.TabIndex = 3
        Me.LblCodigoConexao.Text = "0"
        Me.LblCodigoConexao.Visible = False
        '
        'FrmAutenticacaoRegistro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(649, 344)
        Me.Controls.Add(Me.LblCodigoConexao)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmAutenticacaoRegistro"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Autenticação"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TxtPorta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtServidor As System.Windows.Forms.TextBox
    Friend WithEvents TxtAutenticacao As SYBEVAN.NewComboBox
    Friend WithEvents TxtTipoBanco As SYBEVAN.NewComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblServidor As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TxtSenha As SYBEVAN.TextBoxSenha
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents BtnNovo As System.Windows.Forms.ToolStripButton
    Friend WithEvents BntSalvar As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnExcluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblAcao As System.Windows.Forms.Label
    Friend WithEvents LblBancoDados As System.Windows.Forms.Label
    Friend WithEvents TxtBancoDados As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LblCodigoConexao As System.Windows.Forms.Label
    Friend WithEvents TxtPrevilegio As SYBEVAN.NewComboBox
    Friend WithEvents TxtPorta As System.Windows.Forms.NumericUpDown
    Friend WithEvents LblPorta As System.Windows.Forms.Label
    Friend WithEvents LblOraclePrevilegio As System.Windows.Forms.Label
End Class
