<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNomeServidor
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtServidor = New System.Windows.Forms.TextBox()
        Me.BtnConfirmar = New SYBEVAN.BorderlessFlatButton()
        Me.AbrirDialogo = New System.Windows.Forms.OpenFileDialog()
        Me.BtnSelecionar = New System.Windows.Forms.PictureBox()
        CType(Me.BtnSelecionar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Digite o nome do servidor"
        '
        'TxtServidor
        '
        Me.TxtServidor.BackColor = System.Drawing.Color.White
        Me.TxtServidor.Location = New System.Drawing.Point(19, 41)
        Me.TxtServidor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TxtServidor.Name = "TxtServidor"
        Me.TxtServidor.Size = New System.Drawing.Size(324, 25)
        Me.TxtServidor.TabIndex = 1
        '
        'BtnConfirmar
        '
        Me.BtnConfirmar.BackColor = System.Drawing.Color.Transparent
        Me.BtnConfirmar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnConfirmar.Location = New System.Drawing.Point(366, 35)
        Me.BtnConfirmar.Name = "BtnConfirmar"
        Me.BtnConfirmar.Size = New System.Drawing.Size(96, 36)
        Me.BtnConfirmar.TabIndex = 2
        Me.BtnConfirmar.TabStop = False
        Me.BtnConfirmar.Text = "Confirmar"
        Me.BtnConfirmar.UseVisualStyleBackColor = False
        '
        'AbrirDialogo
        '
        Me.AbrirDialogo.FileName = "OpenFileDialog1"
        '
        'BtnSelecionar
        '
        Me.BtnSelecionar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSelecionar.Image = My.Resources.Resources.abrir16x16
        Me.BtnSelecionar.Location = New System.Drawing.Point(321, 46)
        Me.BtnSelecionar.Name = "BtnSelecionar"
        Me.BtnSelecionar.Size = New System.Drawing.Size(16, 16)
        Me.BtnSelecionar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnSelecionar.TabIndex = 4
        Me.BtnSelecionar.TabStop = False
        '
        'FrmNomeServidor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(483, 91)
        Me.Controls.Add(Me.BtnSelecionar)
        Me.Controls.Add(Me.BtnConfirmar)
        Me.Controls.Add(Me.TxtServidor)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "FrmNomeServidor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nome do Servidor"
        CType(Me.BtnSelecionar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TxtServidor As TextBox
    Friend WithEvents BtnConfirmar As BorderlessFlatButton
    Friend WithEvents AbrirDialogo As OpenFileDialog
    Friend WithEvents BtnSelecionar As PictureBox
End Class
