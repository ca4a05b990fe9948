<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMiniControle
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
        Me.components = New System.ComponentModel.Container()
        Me.PainelTitulo = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btnFechar = New SYBEVAN.BorderlessFlatButton()
        Me.LblMusica = New System.Windows.Forms.Label()
        Me.BtnAnterior = New SYBEVAN.BorderlessFlatButton()
        Me.BtnPlay = New SYBEVAN.BorderlessFlatButton()
        Me.BtnParar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnProximo = New SYBEVAN.BorderlessFlatButton()
        Me.BtnLoop = New SYBEVAN.BorderlessFlatButton()
        Me.BtnVolume = New System.Windows.Forms.TrackBar()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColunaMusica = New System.Windows.Forms.ColumnHeader()
        Me.ColunaDuracao = New System.Windows.Forms.ColumnHeader()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PainelTitulo.SuspendLayout()
        CType(Me.BtnVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PainelTitulo
        '
        Me.PainelTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.PainelTitulo.Controls.Add(Me.lblTitulo)
        Me.PainelTitulo.Controls.Add(Me.btnFechar)
        Me.PainelTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelTitulo.Name = "PainelTitulo"
        Me.PainelTitulo.Size = New System.Drawing.Size(360, 26)
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblTitulo.Text = "Controle"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFechar
        '
        Me.btnFechar.BackColor = System.Drawing.Color.Transparent
        Me.btnFechar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnFechar.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnFechar.ForeColor = System.Drawing.Color.White
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.Size = New System.Drawing.Size(30, 26)
        Me.btnFechar.Text = "X"
        Me.btnFechar.UseVisualStyleBackColor = False
        '
        'LblMusica
        '
        Me.LblMusica.Location = New System.Drawing.Point(4, 28)
        Me.LblMusica.Name = "LblMusica"
        Me.LblMusica.Size = New System.Drawing.Size(352, 16)
        Me.LblMusica.Text = ""
        Me.LblMusica.AutoEllipsis = True
        '
        'BtnAnterior
        '
        Me.BtnAnterior.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnAnterior.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnterior.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnAnterior.ForeColor = System.Drawing.Color.White
        Me.BtnAnterior.Name = "BtnAnterior"
        Me.BtnAnterior.Text = "<<"
        Me.BtnAnterior.UseVisualStyleBackColor = False
        Me.BtnAnterior.Location = New System.Drawing.Point(4, 46)
        Me.BtnAnterior.Size = New System.Drawing.Size(40, 22)
        '
        'BtnPlay
        '
        Me.BtnPlay.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnPlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPlay.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnPlay.ForeColor = System.Drawing.Color.White
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Text = ">"
        Me.BtnPlay.UseVisualStyleBackColor = False
        Me.BtnPlay.Location = New System.Drawing.Point(48, 46)
        Me.BtnPlay.Size = New System.Drawing.Size(40, 22)
        '
        'BtnParar
        '
        Me.BtnParar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnParar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnParar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnParar.ForeColor = System.Drawing.Color.White
        Me.BtnParar.Name = "BtnParar"
        Me.BtnParar.Text = "[]"
        Me.BtnParar.UseVisualStyleBackColor = False
        Me.BtnParar.Location = New System.Drawing.Point(92, 46)
        Me.BtnParar.Size = New System.Drawing.Size(40, 22)
        '
        'BtnProximo
        '
        Me.BtnProximo.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnProximo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProximo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnProximo.ForeColor = System.Drawing.Color.White
        Me.BtnProximo.Name = "BtnProximo"
        Me.BtnProximo.Text = ">>"
        Me.BtnProximo.UseVisualStyleBackColor = False
        Me.BtnProximo.Location = New System.Drawing.Point(136, 46)
        Me.BtnProximo.Size = New System.Drawing.Size(40, 22)
        '
        'BtnLoop
        '
        Me.BtnLoop.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.BtnLoop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnLoop.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.BtnLoop.ForeColor = System.Drawing.Color.White
        Me.BtnLoop.Name = "BtnLoop"
        Me.BtnLoop.Text = "Loop"
        Me.BtnLoop.UseVisualStyleBackColor = False
        Me.BtnLoop.Location = New System.Drawing.Point(180, 46)
        Me.BtnLoop.Size = New System.Drawing.Size(44, 22)
        '
        'BtnVolume
        '
        Me.BtnVolume.AutoSize = False
        Me.BtnVolume.Location = New System.Drawing.Point(232, 46)
        Me.BtnVolume.Maximum = 100
        Me.BtnVolume.Name = "BtnVolume"
        Me.BtnVolume.Size = New System.Drawing.Size(124, 22)
        Me.BtnVolume.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColunaMusica, Me.ColunaDuracao})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Location = New System.Drawing.Point(4, 94)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(352, 150)
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'FrmMiniControle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(360, 250)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.BtnVolume)
        Me.Controls.Add(Me.BtnLoop)
        Me.Controls.Add(Me.BtnProximo)
        Me.Controls.Add(Me.BtnParar)
        Me.Controls.Add(Me.BtnPlay)
        Me.Controls.Add(Me.BtnAnterior)
        Me.Controls.Add(Me.LblMusica)
        Me.Controls.Add(Me.PainelTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmMiniControle"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Controle"
        Me.PainelTitulo.ResumeLayout(False)
        CType(Me.BtnVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PainelTitulo As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btnFechar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents LblMusica As System.Windows.Forms.Label
    Friend WithEvents BtnAnterior As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnPlay As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnParar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnProximo As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnLoop As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnVolume As System.Windows.Forms.TrackBar
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColunaMusica As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColunaDuracao As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
