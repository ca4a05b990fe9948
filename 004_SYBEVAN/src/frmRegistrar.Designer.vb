<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRegistrar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRegistrar))
        Me.ListaImagemFlags = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnConfirmar = New SYBEVAN.BorderlessFlatButton()
        Me.lblTituloPrograma = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblFlag = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnNao = New System.Windows.Forms.Button()
        Me.btnConfirme = New System.Windows.Forms.Button()
        Me.btnSim = New System.Windows.Forms.Button()
        Me.lblAvisoLicenca = New System.Windows.Forms.Label()
        Me.rbUsoGratuito = New System.Windows.Forms.RadioButton()
        Me.rbUsoComercial = New System.Windows.Forms.RadioButton()
        Me.lklRegistrar = New System.Windows.Forms.LinkLabel()
        Me.picEmail = New System.Windows.Forms.PictureBox()
        Me.picNome = New System.Windows.Forms.PictureBox()
        Me.PicValidacao = New System.Windows.Forms.PictureBox()
        Me.txtChave = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListaImagemFlags
        '
        Me.ListaImagemFlags.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListaImagemFlags.ImageSize = New System.Drawing.Size(16, 16)
        Me.ListaImagemFlags.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnConfirmar)
        Me.Panel2.Controls.Add(Me.lblTituloPrograma)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(507, 34)
        Me.Panel2.TabIndex = 6
        '
        'btnConfirmar
        '
        Me.btnConfirmar.BackColor = System.Drawing.Color.Transparent
        Me.btnConfirmar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfirmar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConfirmar.Enabled = False
        Me.btnConfirmar.FlatAppearance.BorderSize = 0
        Me.btnConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfirmar.Image = Global.SYBEVAN.My.Resources.Resources.confirmar24x24
        Me.btnConfirmar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnConfirmar.Location = New System.Drawing.Point(1, 0)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.Size = New System.Drawing.Size(95, 33)
        Me.btnConfirmar.TabIndex = 8
        Me.btnConfirmar.TabStop = False
        Me.btnConfirmar.Tag = "T0001"
        Me.btnConfirmar.Text = "Confirmar"
        Me.btnConfirmar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConfirmar.UseVisualStyleBackColor = False
        '
        'lblTituloPrograma
        '
        Me.lblTituloPrograma.AutoSize = True
        Me.lblTituloPrograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTituloPrograma.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblTituloPrograma.Location = New System.Drawing.Point(109, 8)
        Me.lblTituloPrograma.Name = "lblTituloPrograma"
        Me.lblTituloPrograma.Size = New System.Drawing.Size(53, 15)
        Me.lblTituloPrograma.TabIndex = 4
        Me.lblTituloPrograma.Tag = "10001"
        Me.lblTituloPrograma.Text = "Registro"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(506, 1)
        Me.Panel7.TabIndex = 5
        '
        'lblFlag
        '
        Me.lblFlag.AutoSize = True
        Me.lblFlag.Location = New System.Drawing.Point(249, 286)
        Me.lblFlag.Name = "lblFlag"
        Me.lblFlag.Size = New System.Drawing.Size(0, 13)
        Me.lblFlag.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnNao)
        Me.Panel1.Controls.Add(Me.btnConfirme)
        Me.Panel1.Controls.Add(Me.btnSim)
        Me.Panel1.Controls.Add(Me.lblAvisoLicenca)
        Me.Panel1.Controls.Add(Me.rbUsoGratuito)
        Me.Panel1.Controls.Add(Me.rbUsoComercial)
        Me.Panel1.Controls.Add(Me.lklRegistrar)
        Me.Panel1.Controls.Add(Me.picEmail)
        Me.Panel1.Controls.Add(Me.picNome)
        Me.Panel1.Controls.Add(Me.PicValidacao)
        Me.Panel1.Controls.Add(Me.txtChave)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.txtEmail)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.txtNome)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(507, 272)
        Me.Panel1.TabIndex = 8
        '
        'btnNao
        '
        Me.btnNao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNao.BackColor = System.Drawing.Color.Red
        Me.btnNao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNao.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNao.FlatAppearance.BorderColor = System.Drawing.Color.Maroon
        Me.btnNao.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnNao.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNao.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNao.ForeColor = System.Drawing.Color.White
        Me.btnNao.Location = New System.Drawing.Point(183, 231)
        Me.btnNao.Name = "btnNao"
        Me.btnNao.Size = New System.Drawing.Size(75, 29)
        Me.btnNao.TabIndex = 13
        Me.btnNao.Tag = "10009"
        Me.btnNao.Text = "&Cancelar"
        Me.btnNao.UseVisualStyleBackColor = False
        '
        'btnConfirme
        '
        Me.btnConfirme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConfirme.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnConfirme.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfirme.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnConfirme.Enabled = False
        Me.btnConfirme.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnConfirme.FlatAppearance.BorderSize = 0
        Me.btnConfirme.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnConfirme.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnConfirme.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfirme.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfirme.ForeColor = System.Drawing.Color.White
        Me.btnConfirme.Location = New System.Drawing.Point(26, 231)
        Me.btnConfirme.Name = "btnConfirme"
        Me.btnConfirme.Size = New System.Drawing.Size(104, 29)
        Me.btnConfirme.TabIndex = 12
        Me.btnConfirme.Tag = "T0001"
        Me.btnConfirme.Text = "Confirmar"
        Me.btnConfirme.UseVisualStyleBackColor = False
        '
        'btnSim
        '
        Me.btnSim.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSim.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnSim.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSim.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSim.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSim.FlatAppearance.BorderSize = 0
        Me.btnSim.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnSim.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSim.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSim.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSim.ForeColor = System.Drawing.Color.White
        Me.btnSim.Location = New System.Drawing.Point(309, 231)
        Me.btnSim.Name = "btnSim"
        Me.btnSim.Size = New System.Drawing.Size(167, 29)
        Me.btnSim.TabIndex = 12
        Me.btnSim.Tag = "10008"
        Me.btnSim.Text = "&Não registrar novamente"
        Me.btnSim.UseVisualStyleBackColor = False
        '
        'lblAvisoLicenca
        '
        Me.lblAvisoLicenca.ForeColor = System.Drawing.Color.Firebrick
        Me.lblAvisoLicenca.Location = New System.Drawing.Point(26, 172)
        Me.lblAvisoLicenca.Name = "lblAvisoLicenca"
        Me.lblAvisoLicenca.Size = New System.Drawing.Size(450, 35)
        Me.lblAvisoLicenca.TabIndex = 10
        '
        'rbUsoGratuito
        '
        Me.rbUsoGratuito.AutoSize = True
        Me.rbUsoGratuito.Checked = True
        Me.rbUsoGratuito.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbUsoGratuito.Location = New System.Drawing.Point(105, 105)
        Me.rbUsoGratuito.Name = "rbUsoGratuito"
        Me.rbUsoGratuito.Size = New System.Drawing.Size(61, 17)
        Me.rbUsoGratuito.TabIndex = 9
        Me.rbUsoGratuito.TabStop = True
        Me.rbUsoGratuito.Tag = "10007"
        Me.rbUsoGratuito.Text = "Gratuito"
        Me.rbUsoGratuito.UseVisualStyleBackColor = True
        '
        'rbUsoComercial
        '
        Me.rbUsoComercial.AutoSize = True
        Me.rbUsoComercial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbUsoComercial.Location = New System.Drawing.Point(26, 105)
        Me.rbUsoComercial.Name = "rbUsoComercial"
        Me.rbUsoComercial.Size = New System.Drawing.Size(70, 17)
        Me.rbUsoComercial.TabIndex = 9
        Me.rbUsoComercial.Tag = "10006"
        Me.rbUsoComercial.Text = "Comercial"
        Me.rbUsoComercial.UseVisualStyleBackColor = True
        '
        'lklRegistrar
        '
        Me.lklRegistrar.AutoSize = True
        Me.lklRegistrar.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lklRegistrar.Location = New System.Drawing.Point(164, 208)
        Me.lklRegistrar.Name = "lklRegistrar"
        Me.lklRegistrar.Size = New System.Drawing.Size(128, 13)
        Me.lklRegistrar.TabIndex = 8
        Me.lklRegistrar.TabStop = True
        Me.lklRegistrar.Tag = "10005"
        Me.lklRegistrar.Text = "Clique aqui para Registrar"
        '
        'picEmail
        '
        Me.picEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picEmail.Location = New System.Drawing.Point(458, 81)
        Me.picEmail.Name = "picEmail"
        Me.picEmail.Size = New System.Drawing.Size(16, 16)
        Me.picEmail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picEmail.TabIndex = 7
        Me.picEmail.TabStop = False
        '
        'picNome
        '
        Me.picNome.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picNome.Location = New System.Drawing.Point(457, 35)
        Me.picNome.Name = "picNome"
        Me.picNome.Size = New System.Drawing.Size(16, 16)
        Me.picNome.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNome.TabIndex = 7
        Me.picNome.TabStop = False
        '
        'PicValidacao
        '
        Me.PicValidacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicValidacao.Location = New System.Drawing.Point(457, 150)
        Me.PicValidacao.Name = "PicValidacao"
        Me.PicValidacao.Size = New System.Drawing.Size(16, 16)
        Me.PicValidacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicValidacao.TabIndex = 7
        Me.PicValidacao.TabStop = False
        '
        'txtChave
        '
        Me.txtChave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChave.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChave.Location = New System.Drawing.Point(26, 148)
        Me.txtChave.Name = "txtChave"
        Me.txtChave.Size = New System.Drawing.Size(450, 20)
        Me.txtChave.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 131)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "10004"
        Me.Label3.Text = "Chave de liberação"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmail.Location = New System.Drawing.Point(26, 79)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(450, 20)
        Me.txtEmail.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "10003"
        Me.Label2.Text = "E-mail"
        '
        'txtNome
        '
        Me.txtNome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNome.Location = New System.Drawing.Point(26, 33)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(450, 20)
        Me.txtNome.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "Nome"
        '
        'FrmRegistrar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(509, 308)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblFlag)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmRegistrar"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRegistrar"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListaImagemFlags As ImageList
    Friend WithEvents Panel2 As Panel
    Friend WithEvents lblTituloPrograma As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents lblFlag As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtChave As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtNome As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents PicValidacao As PictureBox
    Friend WithEvents picEmail As PictureBox
    Friend WithEvents picNome As PictureBox
    Friend WithEvents btnConfirmar As BorderlessFlatButton
    Friend WithEvents lklRegistrar As LinkLabel
    Friend WithEvents rbUsoGratuito As RadioButton
    Friend WithEvents rbUsoComercial As RadioButton
    Friend WithEvents lblAvisoLicenca As Label
    Friend WithEvents btnNao As Button
    Friend WithEvents btnSim As Button
    Friend WithEvents btnConfirme As Button
End Class
