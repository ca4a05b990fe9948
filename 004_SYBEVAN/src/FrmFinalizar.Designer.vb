<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFinalizar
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMensagem = New System.Windows.Forms.Label()
        Me.btnNao = New System.Windows.Forms.Button()
        Me.btnSim = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.chkMostrar = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LblControleXML = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMensagem
        '
        Me.lblMensagem.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMensagem.BackColor = System.Drawing.Color.White
        Me.lblMensagem.Location = New System.Drawing.Point(58, 13)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(243, 80)
        Me.lblMensagem.TabIndex = 6
        Me.lblMensagem.Tag = "10004"
        Me.lblMensagem.Text = "Deseja encerrar a aplicação ?"
        '
        'btnNao
        '
        Me.btnNao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNao.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnNao.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNao.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNao.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnNao.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnNao.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnNao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNao.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNao.ForeColor = System.Drawing.Color.White
        Me.btnNao.Location = New System.Drawing.Point(226, 6)
        Me.btnNao.Name = "btnNao"
        Me.btnNao.Size = New System.Drawing.Size(75, 23)
        Me.btnNao.TabIndex = 3
        Me.btnNao.Tag = "10001"
        Me.btnNao.Text = "&Não"
        Me.btnNao.UseVisualStyleBackColor = False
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
        Me.btnSim.Location = New System.Drawing.Point(145, 6)
        Me.btnSim.Name = "btnSim"
        Me.btnSim.Size = New System.Drawing.Size(75, 23)
        Me.btnSim.TabIndex = 2
        Me.btnSim.Tag = "10002"
        Me.btnSim.Text = "&Sim"
        Me.btnSim.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.btnNao)
        Me.Panel1.Controls.Add(Me.btnSim)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 35)
        Me.Panel1.TabIndex = 9
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(312, 1)
        Me.Panel4.TabIndex = 5
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(16, 9)
        Me.lblAcao.Name = "lblAcao"
        Me.lblAcao.Size = New System.Drawing.Size(39, 13)
        Me.lblAcao.TabIndex = 4
        Me.lblAcao.Text = "Label1"
        Me.lblAcao.Visible = False
        '
        'chkMostrar
        '
        Me.chkMostrar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkMostrar.AutoSize = True
        Me.chkMostrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkMostrar.Location = New System.Drawing.Point(61, 75)
        Me.chkMostrar.Name = "chkMostrar"
        Me.chkMostrar.Size = New System.Drawing.Size(203, 17)
        Me.chkMostrar.TabIndex = 8
        Me.chkMostrar.Tag = "10003"
        Me.chkMostrar.Text = "Não exibir esta mensagem novamente"
        Me.chkMostrar.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.LblControleXML)
        Me.Panel3.Controls.Add(Me.chkMostrar)
        Me.Panel3.Controls.Add(Me.lblMensagem)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 1)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(312, 131)
        Me.Panel3.TabIndex = 11
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.ajuda64x64
        Me.PictureBox1.Location = New System.Drawing.Point(8, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'LblControleXML
        '
        Me.LblControleXML.AutoSize = True
        Me.LblControleXML.Location = New System.Drawing.Point(61, 56)
        Me.LblControleXML.Name = "LblControleXML"
        Me.LblControleXML.Size = New System.Drawing.Size(42, 13)
        Me.LblControleXML.TabIndex = 10
        Me.LblControleXML.Text = "finalizar"
        Me.LblControleXML.Visible = False
        '
        'FrmFinalizar
        '
        Me.AcceptButton = Me.btnSim
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnNao
        Me.ClientSize = New System.Drawing.Size(314, 133)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(314, 133)
        Me.Name = "FrmFinalizar"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10005"
        Me.Text = "Finalizar"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblMensagem As System.Windows.Forms.Label
    Friend WithEvents btnNao As System.Windows.Forms.Button
    Friend WithEvents btnSim As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkMostrar As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblAcao As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LblControleXML As System.Windows.Forms.Label
End Class
