<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSybevanMover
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSybevanMover))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblNome = New System.Windows.Forms.Label()
        Me.lblArquivo = New System.Windows.Forms.Label()
        Me.btnMover = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblIdOrigem = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblOrigem = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblMensagem = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(5, 5)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.ShowNodeToolTips = True
        Me.TreeView1.Size = New System.Drawing.Size(356, 372)
        Me.TreeView1.TabIndex = 9
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "home24x24.png")
        Me.ImageList1.Images.SetKeyName(1, "pasta_fechada24x24.png")
        Me.ImageList1.Images.SetKeyName(2, "pasta_aberta24x24.png")
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Location = New System.Drawing.Point(24, 348)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(39, 13)
        Me.lblNome.TabIndex = 12
        Me.lblNome.Text = "Label1"
        Me.lblNome.Visible = False
        '
        'lblArquivo
        '
        Me.lblArquivo.AutoSize = True
        Me.lblArquivo.Location = New System.Drawing.Point(24, 327)
        Me.lblArquivo.Name = "lblArquivo"
        Me.lblArquivo.Size = New System.Drawing.Size(39, 13)
        Me.lblArquivo.TabIndex = 11
        Me.lblArquivo.Text = "Label1"
        Me.lblArquivo.Visible = False
        '
        'btnMover
        '
        Me.btnMover.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnMover.Location = New System.Drawing.Point(5, 377)
        Me.btnMover.Name = "btnMover"
        Me.btnMover.Size = New System.Drawing.Size(356, 44)
        Me.btnMover.TabIndex = 10
        Me.btnMover.Text = "Mover"
        Me.btnMover.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblIdOrigem, Me.LblOrigem, Me.LblMensagem})
        Me.StatusStrip1.Location = New System.Drawing.Point(5, 421)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(356, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.Stretch = False
        Me.StatusStrip1.TabIndex = 13
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LblIdOrigem
        '
        Me.LblIdOrigem.Name = "LblIdOrigem"
        Me.LblIdOrigem.Size = New System.Drawing.Size(0, 17)
        Me.LblIdOrigem.Visible = False
        '
        'LblOrigem
        '
        Me.LblOrigem.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.LblOrigem.Name = "LblOrigem"
        Me.LblOrigem.Size = New System.Drawing.Size(4, 17)
        '
        'LblMensagem
        '
        Me.LblMensagem.Name = "LblMensagem"
        Me.LblMensagem.Size = New System.Drawing.Size(0, 17)
        '
        'FrmSybevanMover
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(366, 448)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.lblNome)
        Me.Controls.Add(Me.lblArquivo)
        Me.Controls.Add(Me.btnMover)
        Me.Controls.Add(Me.StatusStrip1)
        Me.MinimumSize = New System.Drawing.Size(382, 487)
        Me.Name = "FrmSybevanMover"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mover Para"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents lblNome As Label
    Friend WithEvents lblArquivo As Label
    Friend WithEvents btnMover As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents LblIdOrigem As ToolStripStatusLabel
    Friend WithEvents LblOrigem As ToolStripStatusLabel
    Friend WithEvents LblMensagem As ToolStripStatusLabel
End Class
