<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPropriedadeTreeView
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
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblControle = New System.Windows.Forms.Label()
        Me.BntConfirmar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnResetar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnCancelar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.LineColor = System.Drawing.SystemColors.Control
        Me.PropertyGrid1.Location = New System.Drawing.Point(1, 22)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(394, 392)
        Me.PropertyGrid1.TabIndex = 9
        '
        'txtName
        '
        Me.txtName.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtName.Enabled = False
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.ForeColor = System.Drawing.Color.Black
        Me.txtName.Location = New System.Drawing.Point(1, 1)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(394, 21)
        Me.txtName.TabIndex = 10
        Me.txtName.Text = "Lista de Dispositivos"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LblControle)
        Me.Panel1.Controls.Add(Me.BntConfirmar)
        Me.Panel1.Controls.Add(Me.BtnResetar)
        Me.Panel1.Controls.Add(Me.BtnCancelar)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(1, 414)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 46)
        Me.Panel1.TabIndex = 11
        '
        'LblControle
        '
        Me.LblControle.AutoSize = True
        Me.LblControle.Location = New System.Drawing.Point(15, 18)
        Me.LblControle.Name = "LblControle"
        Me.LblControle.Size = New System.Drawing.Size(58, 13)
        Me.LblControle.TabIndex = 3
        Me.LblControle.Text = "TreeView1"
        Me.LblControle.Visible = False
        '
        'BntConfirmar
        '
        Me.BntConfirmar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BntConfirmar.BackColor = System.Drawing.Color.Transparent
        Me.BntConfirmar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BntConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BntConfirmar.Location = New System.Drawing.Point(235, 5)
        Me.BntConfirmar.Name = "BntConfirmar"
        Me.BntConfirmar.Size = New System.Drawing.Size(75, 38)
        Me.BntConfirmar.TabIndex = 2
        Me.BntConfirmar.TabStop = False
        Me.BntConfirmar.Text = "&Confirmar"
        Me.BntConfirmar.UseVisualStyleBackColor = False
        '
        'BtnResetar
        '
        Me.BtnResetar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnResetar.BackColor = System.Drawing.Color.Transparent
        Me.BtnResetar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnResetar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnResetar.Location = New System.Drawing.Point(154, 5)
        Me.BtnResetar.Name = "BtnResetar"
        Me.BtnResetar.Size = New System.Drawing.Size(75, 38)
        Me.BtnResetar.TabIndex = 2
        Me.BtnResetar.TabStop = False
        Me.BtnResetar.Text = "&Reiniciar"
        Me.BtnResetar.UseVisualStyleBackColor = False
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.BackColor = System.Drawing.Color.Transparent
        Me.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancelar.Location = New System.Drawing.Point(316, 5)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 38)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.TabStop = False
        Me.BtnCancelar.Text = "C&ancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = False
        '
        'FrmPropriedadeTreeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(396, 461)
        Me.Controls.Add(Me.PropertyGrid1)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmPropriedadeTreeView"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Propriedades"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnResetar As BorderlessFlatButton
    Friend WithEvents BntConfirmar As BorderlessFlatButton
    Friend WithEvents BtnCancelar As BorderlessFlatButton
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents txtName As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LblControle As Label
End Class
