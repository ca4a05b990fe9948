<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConsole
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
        Me.txtSaida = New System.Windows.Forms.TextBox()
        Me.txtComando = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtSaida
        '
        Me.txtSaida.BackColor = System.Drawing.Color.Black
        Me.txtSaida.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSaida.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSaida.Font = New System.Drawing.Font("Consolas", 10.0!)
        Me.txtSaida.ForeColor = System.Drawing.Color.Silver
        Me.txtSaida.Multiline = True
        Me.txtSaida.Name = "txtSaida"
        Me.txtSaida.ReadOnly = True
        Me.txtSaida.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSaida.TabStop = False
        '
        'txtComando
        '
        Me.txtComando.BackColor = System.Drawing.Color.Black
        Me.txtComando.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtComando.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtComando.Font = New System.Drawing.Font("Consolas", 10.0!)
        Me.txtComando.ForeColor = System.Drawing.Color.White
        Me.txtComando.Name = "txtComando"
        '
        'FrmConsole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.txtSaida)
        Me.Controls.Add(Me.txtComando)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmConsole"
        Me.Text = "Console"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents txtSaida As System.Windows.Forms.TextBox
    Friend WithEvents txtComando As System.Windows.Forms.TextBox
End Class
