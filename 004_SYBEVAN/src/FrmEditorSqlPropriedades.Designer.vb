<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEditorSqlPropriedades
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ChkExecutaConsultaSQL = New System.Windows.Forms.CheckBox()
        Me.ChkAssociar = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSalvar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.chkFecharGuiaBotaoMeio = New System.Windows.Forms.CheckBox()
        Me.ChkAbrirBancoAbertura = New System.Windows.Forms.CheckBox()
        Me.ChkStringMemo = New System.Windows.Forms.CheckBox()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ChkExecutaConsultaSQL
        '
        Me.ChkExecutaConsultaSQL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkExecutaConsultaSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkExecutaConsultaSQL.Location = New System.Drawing.Point(26, 103)
        Me.ChkExecutaConsultaSQL.Name = "ChkExecutaConsultaSQL"
        Me.ChkExecutaConsultaSQL.Size = New System.Drawing.Size(365, 19)
        Me.ChkExecutaConsultaSQL.TabIndex = 2
        Me.ChkExecutaConsultaSQL.Tag = "10066"
        Me.ChkExecutaConsultaSQL.Text = "Executar consulta SQL ao abrir script SELECT?"
        Me.ChkExecutaConsultaSQL.UseVisualStyleBackColor = True
        '
        'ChkAssociar
        '
        Me.ChkAssociar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkAssociar.Enabled = False
        Me.ChkAssociar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkAssociar.Location = New System.Drawing.Point(26, 78)
        Me.ChkAssociar.Name = "ChkAssociar"
        Me.ChkAssociar.Size = New System.Drawing.Size(365, 19)
        Me.ChkAssociar.TabIndex = 1
        Me.ChkAssociar.Tag = "10064"
        Me.ChkAssociar.Text = "Associar a extensão .SQL ao programa"
        Me.ChkAssociar.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BtnSalvar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(653, 34)
        Me.Panel2.TabIndex = 8
        '
        'BtnSalvar
        '
        Me.BtnSalvar.BackColor = System.Drawing.Color.Transparent
        Me.BtnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnSalvar.FlatAppearance.BorderSize = 0
        Me.BtnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSalvar.Image = Global.SYBEVAN.My.Resources.Resources.salvar24x24
        Me.BtnSalvar.Location = New System.Drawing.Point(1, 0)
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.BtnSalvar.TabIndex = 9
        Me.BtnSalvar.TabStop = False
        Me.BtnSalvar.Tag = "T1001"
        Me.BtnSalvar.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(652, 1)
        Me.Panel7.TabIndex = 5
        '
        'chkFecharGuiaBotaoMeio
        '
        Me.chkFecharGuiaBotaoMeio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFecharGuiaBotaoMeio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkFecharGuiaBotaoMeio.Location = New System.Drawing.Point(26, 53)
        Me.chkFecharGuiaBotaoMeio.Name = "chkFecharGuiaBotaoMeio"
        Me.chkFecharGuiaBotaoMeio.Size = New System.Drawing.Size(365, 19)
        Me.chkFecharGuiaBotaoMeio.TabIndex = 0
        Me.chkFecharGuiaBotaoMeio.Tag = "10013"
        Me.chkFecharGuiaBotaoMeio.Text = "Fechar guia com o botão do meio do mouse"
        Me.chkFecharGuiaBotaoMeio.UseVisualStyleBackColor = True
        '
        'ChkAbrirBancoAbertura
        '
        Me.ChkAbrirBancoAbertura.AutoSize = True
        Me.ChkAbrirBancoAbertura.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkAbrirBancoAbertura.Location = New System.Drawing.Point(26, 131)
        Me.ChkAbrirBancoAbertura.Name = "ChkAbrirBancoAbertura"
        Me.ChkAbrirBancoAbertura.Size = New System.Drawing.Size(185, 17)
        Me.ChkAbrirBancoAbertura.TabIndex = 3
        Me.ChkAbrirBancoAbertura.Text = "Abrir automaticamente as tabelas?"
        Me.ChkAbrirBancoAbertura.UseVisualStyleBackColor = True
        '
        'ChkStringMemo
        '
        Me.ChkStringMemo.AutoSize = True
        Me.ChkStringMemo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkStringMemo.Location = New System.Drawing.Point(26, 154)
        Me.ChkStringMemo.Name = "ChkStringMemo"
        Me.ChkStringMemo.Size = New System.Drawing.Size(197, 17)
        Me.ChkStringMemo.TabIndex = 3
        Me.ChkStringMemo.Text = "Mostrar campos memos como string?"
        Me.ChkStringMemo.UseVisualStyleBackColor = True
        '
        'FrmEditorSqlPropriedades
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(653, 198)
        Me.Controls.Add(Me.ChkStringMemo)
        Me.Controls.Add(Me.ChkAbrirBancoAbertura)
        Me.Controls.Add(Me.chkFecharGuiaBotaoMeio)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ChkExecutaConsultaSQL)
        Me.Controls.Add(Me.ChkAssociar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmEditorSqlPropriedades"
        Me.Opacity = 0.9R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Propriedades"
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkExecutaConsultaSQL As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAssociar As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BtnSalvar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents chkFecharGuiaBotaoMeio As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAbrirBancoAbertura As System.Windows.Forms.CheckBox
    Friend WithEvents ChkStringMemo As System.Windows.Forms.CheckBox


End Class
