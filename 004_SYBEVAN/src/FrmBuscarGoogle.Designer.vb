<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBuscarGoogle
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
        Me.TxtResultado = New SYBEVAN.PainelComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFrase = New System.Windows.Forms.TextBox()
        Me.BtnProcurar = New SYBEVAN.BorderlessFlatButton()
        Me.RbExato = New System.Windows.Forms.RadioButton()
        Me.RbTodas = New System.Windows.Forms.RadioButton()
        Me.RbQualquer = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Resultados por página"
        '
        'TxtResultado
        '
        Me.TxtResultado.BackColor = System.Drawing.Color.White
        Me.TxtResultado.BordaPainel = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtResultado.ComboBoxAutoCompleteSource = "128"
        Me.TxtResultado.ComboBoxBackColor = System.Drawing.Color.White
        Me.TxtResultado.ComboBoxDataSource = Nothing
        Me.TxtResultado.ComboBoxDropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TxtResultado.ComboBoxForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtResultado.ComboBoxSorted = False
        Me.TxtResultado.ComboBoxText = ""
        Me.TxtResultado.Imagem = My.Resources.Resources.google16x16
        Me.TxtResultado.Location = New System.Drawing.Point(21, 74)
        Me.TxtResultado.Name = "TxtResultado"
        Me.TxtResultado.PainelBackColor = System.Drawing.Color.White
        Me.TxtResultado.SelectedIndex = 0
        Me.TxtResultado.SelectedItem = Nothing
        Me.TxtResultado.Size = New System.Drawing.Size(121, 25)
        Me.TxtResultado.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Expressão"
        '
        'TxtFrase
        '
        Me.TxtFrase.Location = New System.Drawing.Point(21, 27)
        Me.TxtFrase.Name = "TxtFrase"
        Me.TxtFrase.Size = New System.Drawing.Size(368, 23)
        Me.TxtFrase.TabIndex = 1
        '
        'BtnProcurar
        '
        Me.BtnProcurar.BackColor = System.Drawing.Color.Transparent
        Me.BtnProcurar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProcurar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnProcurar.Location = New System.Drawing.Point(263, 66)
        Me.BtnProcurar.Name = "BtnProcurar"
        Me.BtnProcurar.Size = New System.Drawing.Size(126, 33)
        Me.BtnProcurar.TabIndex = 4
        Me.BtnProcurar.TabStop = False
        Me.BtnProcurar.Text = "Procurar"
        Me.BtnProcurar.UseVisualStyleBackColor = False
        '
        'RbExato
        '
        Me.RbExato.AutoSize = True
        Me.RbExato.Location = New System.Drawing.Point(21, 114)
        Me.RbExato.Name = "RbExato"
        Me.RbExato.Size = New System.Drawing.Size(83, 19)
        Me.RbExato.TabIndex = 5
        Me.RbExato.Text = "Frase exata"
        Me.RbExato.UseVisualStyleBackColor = True
        '
        'RbTodas
        '
        Me.RbTodas.AutoSize = True
        Me.RbTodas.Checked = True
        Me.RbTodas.Location = New System.Drawing.Point(21, 139)
        Me.RbTodas.Name = "RbTodas"
        Me.RbTodas.Size = New System.Drawing.Size(115, 19)
        Me.RbTodas.TabIndex = 6
        Me.RbTodas.TabStop = True
        Me.RbTodas.Text = "Todas as palavras"
        Me.RbTodas.UseVisualStyleBackColor = True
        '
        'RbQualquer
        '
        Me.RbQualquer.AutoSize = True
        Me.RbQualquer.Location = New System.Drawing.Point(21, 164)
        Me.RbQualquer.Name = "RbQualquer"
        Me.RbQualquer.Size = New System.Drawing.Size(115, 19)
        Me.RbQualquer.TabIndex = 7
        Me.RbQualquer.Text = "Qualquer palavra"
        Me.RbQualquer.UseVisualStyleBackColor = True
        '
        'FrmBuscarGoogle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(416, 219)
        Me.Controls.Add(Me.RbQualquer)
        Me.Controls.Add(Me.RbTodas)
        Me.Controls.Add(Me.RbExato)
        Me.Controls.Add(Me.BtnProcurar)
        Me.Controls.Add(Me.TxtFrase)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtResultado)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmBuscarGoogle"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Buscar no Google"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents TxtResultado As PainelComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtFrase As TextBox
    Friend WithEvents BtnProcurar As BorderlessFlatButton
    Friend WithEvents RbExato As RadioButton
    Friend WithEvents RbTodas As RadioButton
    Friend WithEvents RbQualquer As RadioButton
End Class
