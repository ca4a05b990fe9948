<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditorIdiomaXmlForm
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
        Me.LblOrigem = New System.Windows.Forms.Label()
        Me.lblArquivo = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Origem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Traducao = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnOk = New SYBEVAN.BorderlessFlatButton()
        Me.btnCancelar = New SYBEVAN.BorderlessFlatButton()
        Me.PainelTitulo.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PainelTitulo
        '
        Me.PainelTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.PainelTitulo.Controls.Add(Me.lblTitulo)
        Me.PainelTitulo.Controls.Add(Me.btnFechar)
        Me.PainelTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.PainelTitulo.Name = "PainelTitulo"
        Me.PainelTitulo.Size = New System.Drawing.Size(560, 26)
        '
        'lblTitulo
        '
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitulo.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblTitulo.Text = ""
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
        'LblOrigem
        '
        Me.LblOrigem.Location = New System.Drawing.Point(12, 32)
        Me.LblOrigem.Name = "LblOrigem"
        Me.LblOrigem.Size = New System.Drawing.Size(536, 18)
        Me.LblOrigem.Text = ""
        Me.LblOrigem.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        '
        'lblArquivo
        '
        Me.lblArquivo.Location = New System.Drawing.Point(12, 50)
        Me.lblArquivo.Name = "lblArquivo"
        Me.lblArquivo.Size = New System.Drawing.Size(536, 15)
        Me.lblArquivo.Text = ""
        Me.lblArquivo.ForeColor = System.Drawing.Color.Gray
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Origem, Me.Traducao})
        Me.DataGridView1.Location = New System.Drawing.Point(12, 70)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(536, 300)
        '
        'Origem
        '
        Me.Origem.HeaderText = "Origem"
        Me.Origem.Name = "Origem"
        Me.Origem.ReadOnly = True
        '
        'Traducao
        '
        Me.Traducao.HeaderText = "Tradução"
        Me.Traducao.Name = "Traducao"
        '
        'Timer1
        '
        Me.Timer1.Interval = 10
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
        Me.btnOk.Location = New System.Drawing.Point(392, 378)
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancelar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!)
        Me.btnCancelar.ForeColor = System.Drawing.Color.White
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        Me.btnCancelar.Location = New System.Drawing.Point(473, 378)
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        '
        'FrmEditorIdiomaXmlForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(560, 410)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.lblArquivo)
        Me.Controls.Add(Me.LblOrigem)
        Me.Controls.Add(Me.PainelTitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmEditorIdiomaXmlForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ""
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancelar
        Me.PainelTitulo.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents PainelTitulo As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents btnFechar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents LblOrigem As System.Windows.Forms.Label
    Friend WithEvents lblArquivo As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Origem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Traducao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnOk As SYBEVAN.BorderlessFlatButton
    Friend WithEvents btnCancelar As SYBEVAN.BorderlessFlatButton
End Class
