<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHistoricoUpdate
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
        Me.PainelTitulo = New System.Windows.Forms.Panel()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.btnFechar = New SYBEVAN.BorderlessFlatButton()
        Me.txtHistorico = New System.Windows.Forms.TextBox()
        Me.btnOk = New SYBEVAN.BorderlessFlatButton()
        Me.PainelTitulo.SuspendLayout()
        Me.SuspendLayout()
        '
        'PainelTitulo
        '
        Me.PainelTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.PainelTitulo.Controls.Add(Me.lblTitulo)
        Me.PainelTitulo.Controls.Add(Me.btnFechar)
        Me.PainelTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelTitulo.Name = "PainelTitulo"
        Me.PainelTitulo.Size = New System.Drawing.Size(520, 26)
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblTitulo.Text = "Histórico de atualizações"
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
        'txtHistorico
        '
        Me.txtHistorico.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHistorico.Location = New System.Drawing.Point(12, 36)
        Me.txtHistorico.Name = "txtHistorico"
        Me.txtHistorico.Size = New System.Drawing.Size(496, 330)
        Me.txtHistorico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHistorico.BackColor = System.Drawing.Color.White
        Me.txtHistorico.Multiline = True
        Me.txtHistorico.ReadOnly = True
        Me.txtHistorico.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = False
        Me.btnOk.Location = New System.Drawing.Point(433, 374)
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        '
        'FrmHistoricoUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(520, 406)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtHistorico)
        Me.Controls.Add(Me.PainelTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmHistoricoUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Histórico de atualizações"
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnFechar
        Me.PainelTitulo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PainelTitulo As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btnFechar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents txtHistorico As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As SYBEVAN.BorderlessFlatButton
End Class
