<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmListaConexoes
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
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.lblFlag = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblAviso = New System.Windows.Forms.ToolStripStatusLabel()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.BtnCancelar = New SYBEVAN.BorderlessFlatButton()
        Me.BtnExcluirTudo = New SYBEVAN.BorderlessFlatButton()
        Me.BtnExcluir = New SYBEVAN.BorderlessFlatButton()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpString(Me.ListView1, "Duplo clique para abrir a conexão selecionada")
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(1, 1)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.HelpProvider1.SetShowHelp(Me.ListView1, True)
        Me.ListView1.ShowItemToolTips = True
        Me.ListView1.Size = New System.Drawing.Size(742, 361)
        Me.ListView1.TabIndex = 5
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'lblFlag
        '
        Me.lblFlag.AutoSize = True
        Me.lblFlag.Location = New System.Drawing.Point(250, 287)
        Me.lblFlag.Name = "lblFlag"
        Me.lblFlag.Size = New System.Drawing.Size(0, 13)
        Me.lblFlag.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.BtnCancelar)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.BtnExcluirTudo)
        Me.Panel1.Controls.Add(Me.BtnExcluir)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(1, 362)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(742, 36)
        Me.Panel1.TabIndex = 8
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(742, 1)
        Me.Panel4.TabIndex = 6
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblAviso})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 398)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(742, 22)
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LblAviso
        '
        Me.LblAviso.Name = "LblAviso"
        Me.LblAviso.Size = New System.Drawing.Size(0, 17)
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.BackColor = System.Drawing.Color.White
        Me.BtnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancelar.Location = New System.Drawing.Point(634, 6)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(100, 23)
        Me.BtnCancelar.TabIndex = 7
        Me.BtnCancelar.TabStop = False
        Me.BtnCancelar.Tag = "10004"
        Me.BtnCancelar.Text = "Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = False
        '
        'BtnExcluirTudo
        '
        Me.BtnExcluirTudo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExcluirTudo.BackColor = System.Drawing.Color.White
        Me.BtnExcluirTudo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnExcluirTudo.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.BtnExcluirTudo.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.BtnExcluirTudo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExcluirTudo.Location = New System.Drawing.Point(528, 6)
        Me.BtnExcluirTudo.Name = "BtnExcluirTudo"
        Me.BtnExcluirTudo.Size = New System.Drawing.Size(100, 23)
        Me.BtnExcluirTudo.TabIndex = 0
        Me.BtnExcluirTudo.TabStop = False
        Me.BtnExcluirTudo.Tag = "10003"
        Me.BtnExcluirTudo.Text = "Fechar tudo"
        Me.BtnExcluirTudo.UseVisualStyleBackColor = False
        '
        'BtnExcluir
        '
        Me.BtnExcluir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExcluir.BackColor = System.Drawing.Color.White
        Me.BtnExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnExcluir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.BtnExcluir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightGray
        Me.BtnExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExcluir.Location = New System.Drawing.Point(421, 6)
        Me.BtnExcluir.Name = "BtnExcluir"
        Me.BtnExcluir.Size = New System.Drawing.Size(100, 23)
        Me.BtnExcluir.TabIndex = 0
        Me.BtnExcluir.TabStop = False
        Me.BtnExcluir.Tag = "10002"
        Me.BtnExcluir.Text = "Fechar"
        Me.BtnExcluir.UseVisualStyleBackColor = False
        '
        'FrmListaConexoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(744, 421)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.lblFlag)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(760, 460)
        Me.Name = "FrmListaConexoes"
        Me.Opacity = 0.95R
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Lista de Conexões"
        Me.Panel1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents lblFlag As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnExcluirTudo As BorderlessFlatButton
    Friend WithEvents BtnExcluir As BorderlessFlatButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BtnCancelar As BorderlessFlatButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblAviso As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
