<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExportarSQL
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtTipo = New MetroFramework.Controls.MetroComboBox()
        Me.TxtArquivo = New System.Windows.Forms.TextBox()
        Me.BtnSelecionar = New System.Windows.Forms.PictureBox()
        Me.SalvarDialogo = New System.Windows.Forms.SaveFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChkLeitura = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtSenha = New System.Windows.Forms.TextBox()
        Me.BtnExportar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnCancelar = New SYBEVAN.BorderlessFlatButton()
        CType(Me.BtnSelecionar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Salvar aquivo como..."
        '
        'TxtTipo
        '
        Me.TxtTipo.FormattingEnabled = True
        Me.TxtTipo.ItemHeight = 23
        Me.TxtTipo.Location = New System.Drawing.Point(15, 80)
        Me.TxtTipo.Name = "TxtTipo"
        Me.TxtTipo.Size = New System.Drawing.Size(476, 29)
        Me.TxtTipo.TabIndex = 1
        Me.TxtTipo.UseSelectable = True
        '
        'TxtArquivo
        '
        Me.TxtArquivo.BackColor = System.Drawing.Color.White
        Me.TxtArquivo.Location = New System.Drawing.Point(15, 28)
        Me.TxtArquivo.Name = "TxtArquivo"
        Me.TxtArquivo.ReadOnly = True
        Me.TxtArquivo.Size = New System.Drawing.Size(456, 23)
        Me.TxtArquivo.TabIndex = 0
        '
        'BtnSelecionar
        '
        Me.BtnSelecionar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSelecionar.Image = Global.SYBEVAN.My.Resources.Resources.abrir16x16
        Me.BtnSelecionar.Location = New System.Drawing.Point(476, 30)
        Me.BtnSelecionar.Name = "BtnSelecionar"
        Me.BtnSelecionar.Size = New System.Drawing.Size(16, 16)
        Me.BtnSelecionar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnSelecionar.TabIndex = 3
        Me.BtnSelecionar.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Tipo de codificação"
        '
        'ChkLeitura
        '
        Me.ChkLeitura.AutoSize = True
        Me.ChkLeitura.Location = New System.Drawing.Point(15, 184)
        Me.ChkLeitura.Name = "ChkLeitura"
        Me.ChkLeitura.Size = New System.Drawing.Size(109, 19)
        Me.ChkLeitura.TabIndex = 3
        Me.ChkLeitura.Text = "Somente leitura"
        Me.ChkLeitura.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Senha"
        '
        'TxtSenha
        '
        Me.TxtSenha.BackColor = System.Drawing.Color.White
        Me.TxtSenha.Location = New System.Drawing.Point(15, 140)
        Me.TxtSenha.Name = "TxtSenha"
        Me.TxtSenha.Size = New System.Drawing.Size(476, 23)
        Me.TxtSenha.TabIndex = 2
        Me.TxtSenha.UseSystemPasswordChar = True
        '
        'BtnExportar
        '
        Me.BtnExportar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExportar.BackColor = System.Drawing.Color.Transparent
        Me.BtnExportar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExportar.Location = New System.Drawing.Point(276, 180)
        Me.BtnExportar.Name = "BtnExportar"
        Me.BtnExportar.Size = New System.Drawing.Size(104, 38)
        Me.BtnExportar.TabIndex = 4
        Me.BtnExportar.TabStop = False
        Me.BtnExportar.Text = "&Exportar"
        Me.BtnExportar.UseVisualStyleBackColor = False
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.BackColor = System.Drawing.Color.Transparent
        Me.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancelar.Location = New System.Drawing.Point(387, 180)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(104, 38)
        Me.BtnCancelar.TabIndex = 5
        Me.BtnCancelar.TabStop = False
        Me.BtnCancelar.Text = "&Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = False
        '
        'FrmExportarSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(510, 232)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ChkLeitura)
        Me.Controls.Add(Me.BtnExportar)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnSelecionar)
        Me.Controls.Add(Me.TxtSenha)
        Me.Controls.Add(Me.TxtArquivo)
        Me.Controls.Add(Me.TxtTipo)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmExportarSQL"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exportar"
        CType(Me.BtnSelecionar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTipo As MetroFramework.Controls.MetroComboBox
    Friend WithEvents TxtArquivo As System.Windows.Forms.TextBox
    Friend WithEvents BtnSelecionar As System.Windows.Forms.PictureBox
    Friend WithEvents SalvarDialogo As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnCancelar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnExportar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents ChkLeitura As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtSenha As System.Windows.Forms.TextBox
End Class
