<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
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

    Friend WithEvents LogoPictureBox As PictureBox
    Friend WithEvents UsernameLabel As Label
    Friend WithEvents PasswordLabel As Label
    Friend WithEvents txtUsuario As TextBox
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLogin))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnCancelar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnConfirmar = New SYBEVAN.BorderlessFlatButton()
        Me.chkAutomaticamente = New System.Windows.Forms.CheckBox()
        Me.lklEsqueciSenha = New System.Windows.Forms.LinkLabel()
        Me.picSenha = New System.Windows.Forms.PictureBox()
        Me.txtSenha = New System.Windows.Forms.TextBox()
        Me.picNome = New System.Windows.Forms.PictureBox()
        Me.lblServidor = New System.Windows.Forms.Label()
        Me.lblDominio = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picSenha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = My.Resources.Unlock
        Me.LogoPictureBox.Location = New System.Drawing.Point(16, 36)
        Me.LogoPictureBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(128, 128)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'UsernameLabel
        '
        Me.UsernameLabel.AutoSize = True
        Me.UsernameLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.UsernameLabel.Location = New System.Drawing.Point(195, 36)
        Me.UsernameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(59, 20)
        Me.UsernameLabel.TabIndex = 0
        Me.UsernameLabel.Tag = "10002"
        Me.UsernameLabel.Text = "&Usuário"
        Me.UsernameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.PasswordLabel.Location = New System.Drawing.Point(195, 100)
        Me.PasswordLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(49, 20)
        Me.PasswordLabel.TabIndex = 2
        Me.PasswordLabel.Tag = "10003"
        Me.PasswordLabel.Text = "&Senha"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUsuario
        '
        Me.txtUsuario.AcceptsTab = True
        Me.txtUsuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUsuario.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtUsuario.Location = New System.Drawing.Point(197, 59)
        Me.txtUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(478, 27)
        Me.txtUsuario.TabIndex = 1
        Me.txtUsuario.WordWrap = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.BtnCancelar)
        Me.Panel1.Controls.Add(Me.BtnConfirmar)
        Me.Panel1.Controls.Add(Me.chkAutomaticamente)
        Me.Panel1.Controls.Add(Me.lklEsqueciSenha)
        Me.Panel1.Controls.Add(Me.picSenha)
        Me.Panel1.Controls.Add(Me.txtSenha)
        Me.Panel1.Controls.Add(Me.picNome)
        Me.Panel1.Controls.Add(Me.lblServidor)
        Me.Panel1.Controls.Add(Me.lblDominio)
        Me.Panel1.Controls.Add(Me.txtUsuario)
        Me.Panel1.Controls.Add(Me.LogoPictureBox)
        Me.Panel1.Controls.Add(Me.PasswordLabel)
        Me.Panel1.Controls.Add(Me.UsernameLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(697, 254)
        Me.Panel1.TabIndex = 6
        '
        'BtnCancelar
        '
        Me.BtnCancelar.BackColor = System.Drawing.Color.Transparent
        Me.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancelar.Location = New System.Drawing.Point(547, 191)
        Me.BtnCancelar.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(128, 47)
        Me.BtnCancelar.TabIndex = 6
        Me.BtnCancelar.TabStop = False
        Me.BtnCancelar.Tag = "10005"
        Me.BtnCancelar.Text = "C&ancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = False
        '
        'BtnConfirmar
        '
        Me.BtnConfirmar.BackColor = System.Drawing.Color.Transparent
        Me.BtnConfirmar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfirmar.Location = New System.Drawing.Point(411, 191)
        Me.BtnConfirmar.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnConfirmar.Name = "BtnConfirmar"
        Me.BtnConfirmar.Size = New System.Drawing.Size(128, 47)
        Me.BtnConfirmar.TabIndex = 5
        Me.BtnConfirmar.TabStop = False
        Me.BtnConfirmar.Tag = "10004"
        Me.BtnConfirmar.Text = "&Confirmar"
        Me.BtnConfirmar.UseVisualStyleBackColor = False
        '
        'chkAutomaticamente
        '
        Me.chkAutomaticamente.AutoSize = True
        Me.chkAutomaticamente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAutomaticamente.Location = New System.Drawing.Point(199, 166)
        Me.chkAutomaticamente.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutomaticamente.Name = "chkAutomaticamente"
        Me.chkAutomaticamente.Size = New System.Drawing.Size(172, 21)
        Me.chkAutomaticamente.TabIndex = 4
        Me.chkAutomaticamente.Tag = "10012"
        Me.chkAutomaticamente.Text = "Entre automaticamente"
        Me.chkAutomaticamente.UseVisualStyleBackColor = True
        '
        'lklEsqueciSenha
        '
        Me.lklEsqueciSenha.AutoSize = True
        Me.lklEsqueciSenha.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lklEsqueciSenha.Location = New System.Drawing.Point(12, 219)
        Me.lklEsqueciSenha.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lklEsqueciSenha.Name = "lklEsqueciSenha"
        Me.lklEsqueciSenha.Size = New System.Drawing.Size(143, 17)
        Me.lklEsqueciSenha.TabIndex = 7
        Me.lklEsqueciSenha.TabStop = True
        Me.lklEsqueciSenha.Tag = "10006"
        Me.lklEsqueciSenha.Text = "&Esqueci minha senha"
        '
        'picSenha
        '
        Me.picSenha.Location = New System.Drawing.Point(648, 129)
        Me.picSenha.Margin = New System.Windows.Forms.Padding(4)
        Me.picSenha.Name = "picSenha"
        Me.picSenha.Size = New System.Drawing.Size(16, 16)
        Me.picSenha.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSenha.TabIndex = 15
        Me.picSenha.TabStop = False
        '
        'txtSenha
        '
        Me.txtSenha.AcceptsReturn = True
        Me.txtSenha.AcceptsTab = True
        Me.txtSenha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSenha.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtSenha.Location = New System.Drawing.Point(199, 126)
        Me.txtSenha.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenha.Size = New System.Drawing.Size(475, 27)
        Me.txtSenha.TabIndex = 3
        Me.txtSenha.UseSystemPasswordChar = True
        '
        'picNome
        '
        Me.picNome.Location = New System.Drawing.Point(648, 64)
        Me.picNome.Margin = New System.Windows.Forms.Padding(4)
        Me.picNome.Name = "picNome"
        Me.picNome.Size = New System.Drawing.Size(16, 16)
        Me.picNome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNome.TabIndex = 14
        Me.picNome.TabStop = False
        '
        'lblServidor
        '
        Me.lblServidor.AutoSize = True
        Me.lblServidor.Location = New System.Drawing.Point(395, 207)
        Me.lblServidor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblServidor.Name = "lblServidor"
        Me.lblServidor.Size = New System.Drawing.Size(0, 17)
        Me.lblServidor.TabIndex = 9
        '
        'lblDominio
        '
        Me.lblDominio.AutoSize = True
        Me.lblDominio.Location = New System.Drawing.Point(384, 197)
        Me.lblDominio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDominio.Name = "lblDominio"
        Me.lblDominio.Size = New System.Drawing.Size(0, 17)
        Me.lblDominio.TabIndex = 8
        '
        'FrmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(699, 256)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Acesso"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picSenha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblServidor As System.Windows.Forms.Label
    Friend WithEvents lblDominio As System.Windows.Forms.Label
    Friend WithEvents picSenha As System.Windows.Forms.PictureBox
    Friend WithEvents picNome As System.Windows.Forms.PictureBox
    Friend WithEvents txtSenha As System.Windows.Forms.TextBox
    Friend WithEvents lklEsqueciSenha As System.Windows.Forms.LinkLabel
    Friend WithEvents chkAutomaticamente As System.Windows.Forms.CheckBox
    Friend WithEvents BtnCancelar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnConfirmar As SYBEVAN.BorderlessFlatButton
End Class
