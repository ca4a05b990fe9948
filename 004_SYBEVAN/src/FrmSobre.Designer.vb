Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSobre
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSobre))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TxtPolitica = New System.Windows.Forms.RichTextBox()
        Me.lblVersao = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblRegistro = New System.Windows.Forms.Label()
        Me.lblVersaoPrograma = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.lblNomedoPrograma = New System.Windows.Forms.Label()
        Me.txtDescricao = New System.Windows.Forms.RichTextBox()
        Me.TxtDescricao2 = New System.Windows.Forms.TextBox()
        Me.MetroTabControl1 = New MetroFramework.Controls.MetroTabControl()
        Me.MetroTabPage1 = New MetroFramework.Controls.MetroTabPage()
        Me.MetroTabPage2 = New MetroFramework.Controls.MetroTabPage()
        Me.BtnDoarPayPal = New SYBEVAN.BorderlessFlatButton()
        Me.BtnDoarPagSeguro = New SYBEVAN.BorderlessFlatButton()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MetroTabControl1.SuspendLayout()
        Me.MetroTabPage1.SuspendLayout()
        Me.MetroTabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblRegistro)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.MetroTabControl1)
        Me.Panel1.Controls.Add(Me.BtnDoarPayPal)
        Me.Panel1.Controls.Add(Me.BtnDoarPagSeguro)
        Me.Panel1.Controls.Add(Me.lblVersao)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblVersaoPrograma)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(735, 592)
        Me.Panel1.TabIndex = 2
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.logogcr
        Me.PictureBox1.Location = New System.Drawing.Point(542, 495)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(150, 87)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'TxtPolitica
        '
        Me.TxtPolitica.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPolitica.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPolitica.Location = New System.Drawing.Point(3, 3)
        Me.TxtPolitica.Name = "TxtPolitica"
        Me.TxtPolitica.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.TxtPolitica.Size = New System.Drawing.Size(682, 352)
        Me.TxtPolitica.TabIndex = 0
        Me.TxtPolitica.Text = ""
        '
        'lblVersao
        '
        Me.lblVersao.Location = New System.Drawing.Point(508, 76)
        Me.lblVersao.Name = "lblVersao"
        Me.lblVersao.Size = New System.Drawing.Size(84, 23)
        Me.lblVersao.TabIndex = 15
        Me.lblVersao.Tag = "10002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblVersao.Text = "Versão"
        Me.lblVersao.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Location = New System.Drawing.Point(18, 525)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(371, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Tag = "10003"
        Me.Label1.Text = "Caso queira contribuir com o nosso projeto, escolha  uma das opções abaixo:"
        '
        'lblRegistro
        '
        Me.lblRegistro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRegistro.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblRegistro.Location = New System.Drawing.Point(18, 73)
        Me.lblRegistro.Name = "lblRegistro"
        Me.lblRegistro.Size = New System.Drawing.Size(533, 35)
        Me.lblRegistro.TabIndex = 12
        '
        'lblVersaoPrograma
        '
        Me.lblVersaoPrograma.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersaoPrograma.Location = New System.Drawing.Point(598, 76)
        Me.lblVersaoPrograma.Name = "lblVersaoPrograma"
        Me.lblVersaoPrograma.Size = New System.Drawing.Size(120, 23)
        Me.lblVersaoPrograma.TabIndex = 7
        Me.lblVersaoPrograma.Text = "0.0.0.0"
        Me.lblVersaoPrograma.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Controls.Add(Me.lblNomedoPrograma)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(735, 70)
        Me.Panel2.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PictureBox2.Image = My.Resources.Resources.novologogcr
        Me.PictureBox2.Location = New System.Drawing.Point(1, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(72, 69)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 15
        Me.PictureBox2.TabStop = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 69)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(734, 1)
        Me.Panel7.TabIndex = 5
        Me.Panel7.Visible = False
        '
        'lblNomedoPrograma
        '
        Me.lblNomedoPrograma.AutoSize = True
        Me.lblNomedoPrograma.Font = New System.Drawing.Font("Segoe UI Light", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomedoPrograma.Location = New System.Drawing.Point(79, 18)
        Me.lblNomedoPrograma.Name = "lblNomedoPrograma"
        Me.lblNomedoPrograma.Size = New System.Drawing.Size(196, 30)
        Me.lblNomedoPrograma.TabIndex = 14
        Me.lblNomedoPrograma.Text = "Nome do programa"
        '
        'txtDescricao
        '
        Me.txtDescricao.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescricao.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.Location = New System.Drawing.Point(3, 3)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.txtDescricao.Size = New System.Drawing.Size(682, 251)
        Me.txtDescricao.TabIndex = 10
        Me.txtDescricao.Text = ""
        '
        'TxtDescricao2
        '
        Me.TxtDescricao2.BackColor = System.Drawing.Color.White
        Me.TxtDescricao2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDescricao2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TxtDescricao2.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDescricao2.Location = New System.Drawing.Point(0, 265)
        Me.TxtDescricao2.Multiline = True
        Me.TxtDescricao2.Name = "TxtDescricao2"
        Me.TxtDescricao2.ReadOnly = True
        Me.TxtDescricao2.Size = New System.Drawing.Size(688, 93)
        Me.TxtDescricao2.TabIndex = 19
        '
        'MetroTabControl1
        '
        Me.MetroTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MetroTabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.MetroTabControl1.Controls.Add(Me.MetroTabPage1)
        Me.MetroTabControl1.Controls.Add(Me.MetroTabPage2)
        Me.MetroTabControl1.FontWeight = MetroFramework.MetroTabControlWeight.Regular
        Me.MetroTabControl1.ItemSize = New System.Drawing.Size(54, 45)
        Me.MetroTabControl1.Location = New System.Drawing.Point(21, 111)
        Me.MetroTabControl1.Name = "MetroTabControl1"
        Me.MetroTabControl1.SelectedIndex = 0
        Me.MetroTabControl1.Size = New System.Drawing.Size(696, 411)
        Me.MetroTabControl1.TabIndex = 20
        Me.MetroTabControl1.Theme = MetroFramework.MetroThemeStyle.Light
        Me.MetroTabControl1.UseSelectable = True
        '
        'MetroTabPage1
        '
        Me.MetroTabPage1.Controls.Add(Me.txtDescricao)
        Me.MetroTabPage1.Controls.Add(Me.TxtDescricao2)
        Me.MetroTabPage1.HorizontalScrollbarBarColor = True
        Me.MetroTabPage1.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage1.HorizontalScrollbarSize = 10
        Me.MetroTabPage1.Location = New System.Drawing.Point(4, 49)
        Me.MetroTabPage1.Name = "MetroTabPage1"
        Me.MetroTabPage1.Size = New System.Drawing.Size(688, 358)
        Me.MetroTabPage1.TabIndex = 0
        Me.MetroTabPage1.Tag = "10001"
        Me.MetroTabPage1.Text = "Sobre"
        Me.MetroTabPage1.VerticalScrollbarBarColor = True
        Me.MetroTabPage1.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage1.VerticalScrollbarSize = 10
        '
        'MetroTabPage2
        '
        Me.MetroTabPage2.Controls.Add(Me.TxtPolitica)
        Me.MetroTabPage2.HorizontalScrollbarBarColor = True
        Me.MetroTabPage2.HorizontalScrollbarHighlightOnWheel = False
        Me.MetroTabPage2.HorizontalScrollbarSize = 10
        Me.MetroTabPage2.Location = New System.Drawing.Point(4, 49)
        Me.MetroTabPage2.Name = "MetroTabPage2"
        Me.MetroTabPage2.Size = New System.Drawing.Size(688, 358)
        Me.MetroTabPage2.TabIndex = 1
        Me.MetroTabPage2.Tag = "10043"
        Me.MetroTabPage2.Text = "Política de Privacidade"
        Me.MetroTabPage2.VerticalScrollbarBarColor = True
        Me.MetroTabPage2.VerticalScrollbarHighlightOnWheel = False
        Me.MetroTabPage2.VerticalScrollbarSize = 10
        '
        'BtnDoarPayPal
        '
        Me.BtnDoarPayPal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDoarPayPal.BackColor = System.Drawing.Color.Transparent
        Me.BtnDoarPayPal.BackgroundImage = My.Resources.Resources.logo_paypal_256
        Me.BtnDoarPayPal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnDoarPayPal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDoarPayPal.FlatAppearance.MouseDownBackColor = System.Drawing.Color.LightSkyBlue
        Me.BtnDoarPayPal.FlatAppearance.MouseOverBackColor = System.Drawing.Color.RoyalBlue
        Me.BtnDoarPayPal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDoarPayPal.Location = New System.Drawing.Point(213, 546)
        Me.BtnDoarPayPal.Name = "BtnDoarPayPal"
        Me.BtnDoarPayPal.Size = New System.Drawing.Size(176, 42)
        Me.BtnDoarPayPal.TabIndex = 17
        Me.BtnDoarPayPal.TabStop = False
        Me.BtnDoarPayPal.UseVisualStyleBackColor = False
        '
        'BtnDoarPagSeguro
        '
        Me.BtnDoarPagSeguro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnDoarPagSeguro.BackColor = System.Drawing.Color.Transparent
        Me.BtnDoarPagSeguro.BackgroundImage = My.Resources.Resources.pagseguro
        Me.BtnDoarPagSeguro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BtnDoarPagSeguro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDoarPagSeguro.FlatAppearance.MouseDownBackColor = System.Drawing.Color.MintCream
        Me.BtnDoarPagSeguro.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Green
        Me.BtnDoarPagSeguro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDoarPagSeguro.Location = New System.Drawing.Point(21, 546)
        Me.BtnDoarPagSeguro.Name = "BtnDoarPagSeguro"
        Me.BtnDoarPagSeguro.Size = New System.Drawing.Size(176, 42)
        Me.BtnDoarPagSeguro.TabIndex = 17
        Me.BtnDoarPagSeguro.TabStop = False
        Me.BtnDoarPagSeguro.UseVisualStyleBackColor = False
        '
        'FrmSobre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(737, 594)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmSobre"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Sobre"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MetroTabControl1.ResumeLayout(False)
        Me.MetroTabPage1.ResumeLayout(False)
        Me.MetroTabPage1.PerformLayout()
        Me.MetroTabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents lblVersaoPrograma As System.Windows.Forms.Label
    Friend WithEvents lblRegistro As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVersao As System.Windows.Forms.Label
    Friend WithEvents lblNomedoPrograma As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnDoarPayPal As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnDoarPagSeguro As SYBEVAN.BorderlessFlatButton
    Friend WithEvents TxtPolitica As System.Windows.Forms.RichTextBox
    Friend WithEvents txtDescricao As System.Windows.Forms.RichTextBox
    Friend WithEvents TxtDescricao2 As System.Windows.Forms.TextBox
    Friend WithEvents MetroTabControl1 As MetroFramework.Controls.MetroTabControl
    Friend WithEvents MetroTabPage1 As MetroFramework.Controls.MetroTabPage
    Friend WithEvents MetroTabPage2 As MetroFramework.Controls.MetroTabPage
End Class
