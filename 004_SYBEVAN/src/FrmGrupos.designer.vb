<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGrupos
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblAvisoExclusao = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkRoot = New System.Windows.Forms.CheckBox()
        Me.LblCodigoGrupo = New System.Windows.Forms.Label()
        Me.txtGrupo = New System.Windows.Forms.TextBox()
        Me.lblErro = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.PicValidacao = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnExcluir = New SYBEVAN.BorderlessFlatButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.btnSalvar = New SYBEVAN.BorderlessFlatButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LblAvisoExclusao)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ChkRoot)
        Me.Panel1.Controls.Add(Me.LblCodigoGrupo)
        Me.Panel1.Controls.Add(Me.txtGrupo)
        Me.Panel1.Controls.Add(Me.lblErro)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.PicValidacao)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 154)
        Me.Panel1.TabIndex = 0
        '
        'LblAvisoExclusao
        '
        Me.LblAvisoExclusao.AutoSize = True
        Me.LblAvisoExclusao.ForeColor = System.Drawing.Color.Red
        Me.LblAvisoExclusao.Location = New System.Drawing.Point(28, 115)
        Me.LblAvisoExclusao.Name = "LblAvisoExclusao"
        Me.LblAvisoExclusao.Size = New System.Drawing.Size(452, 13)
        Me.LblAvisoExclusao.TabIndex = 27
        Me.LblAvisoExclusao.Text = "Atenção: Ao excluir um grupo, todos os dispositivos associados a ele também serão" &
    " excluídos."
        Me.LblAvisoExclusao.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(31, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 26
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "Nome do grupo"
        '
        'ChkRoot
        '
        Me.ChkRoot.AutoSize = True
        Me.ChkRoot.Enabled = False
        Me.ChkRoot.Location = New System.Drawing.Point(31, 98)
        Me.ChkRoot.Name = "ChkRoot"
        Me.ChkRoot.Size = New System.Drawing.Size(164, 17)
        Me.ChkRoot.TabIndex = 25
        Me.ChkRoot.Tag = "10004"
        Me.ChkRoot.Text = "Mover para a arvore principal"
        Me.ChkRoot.UseVisualStyleBackColor = True
        '
        'LblCodigoGrupo
        '
        Me.LblCodigoGrupo.AutoSize = True
        Me.LblCodigoGrupo.Location = New System.Drawing.Point(304, 102)
        Me.LblCodigoGrupo.Name = "LblCodigoGrupo"
        Me.LblCodigoGrupo.Size = New System.Drawing.Size(13, 13)
        Me.LblCodigoGrupo.TabIndex = 24
        Me.LblCodigoGrupo.Text = "0"
        Me.LblCodigoGrupo.Visible = False
        '
        'txtGrupo
        '
        Me.txtGrupo.AcceptsReturn = True
        Me.txtGrupo.AcceptsTab = True
        Me.txtGrupo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGrupo.Location = New System.Drawing.Point(31, 71)
        Me.txtGrupo.Name = "txtGrupo"
        Me.txtGrupo.Size = New System.Drawing.Size(460, 20)
        Me.txtGrupo.TabIndex = 0
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.ForeColor = System.Drawing.Color.Red
        Me.lblErro.Location = New System.Drawing.Point(31, 102)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(0, 13)
        Me.lblErro.TabIndex = 22
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(194, 162)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 21
        Me.lblCodigo.Text = "0"
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(128, 162)
        Me.lblAcao.Name = "lblAcao"
        Me.lblAcao.Size = New System.Drawing.Size(31, 13)
        Me.lblAcao.TabIndex = 20
        Me.lblAcao.Text = "novo"
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(5, 131)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10003"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'PicValidacao
        '
        Me.PicValidacao.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicValidacao.Location = New System.Drawing.Point(493, 69)
        Me.PicValidacao.Name = "PicValidacao"
        Me.PicValidacao.Size = New System.Drawing.Size(24, 24)
        Me.PicValidacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicValidacao.TabIndex = 6
        Me.PicValidacao.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnExcluir)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Controls.Add(Me.btnSalvar)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(528, 34)
        Me.Panel2.TabIndex = 2
        '
        'btnExcluir
        '
        Me.btnExcluir.BackColor = System.Drawing.Color.Transparent
        Me.btnExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExcluir.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExcluir.Enabled = False
        Me.btnExcluir.FlatAppearance.BorderSize = 0
        Me.btnExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcluir.Image = My.Resources.excluir24x24
        Me.btnExcluir.Location = New System.Drawing.Point(31, 0)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.Size = New System.Drawing.Size(30, 33)
        Me.btnExcluir.TabIndex = 7
        Me.btnExcluir.TabStop = False
        Me.btnExcluir.Tag = "T1002"
        Me.btnExcluir.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(31, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(497, 1)
        Me.Panel7.TabIndex = 5
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.Color.Transparent
        Me.btnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSalvar.FlatAppearance.BorderSize = 0
        Me.btnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalvar.Image = My.Resources.salvar24x24
        Me.btnSalvar.Location = New System.Drawing.Point(1, 0)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(30, 34)
        Me.btnSalvar.TabIndex = 6
        Me.btnSalvar.TabStop = False
        Me.btnSalvar.Tag = "T1001"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        '
        'FrmGrupos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(530, 156)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmGrupos"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Grupos"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents PicValidacao As PictureBox
    Friend WithEvents lblSalvando As Label
    Friend WithEvents lblAcao As Label
    Friend WithEvents lblCodigo As Label
    Friend WithEvents lblErro As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents btnSalvar As BorderlessFlatButton
    Friend WithEvents btnExcluir As BorderlessFlatButton
    Friend WithEvents txtGrupo As TextBox
    Friend WithEvents LblCodigoGrupo As Label
    Friend WithEvents ChkRoot As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LblAvisoExclusao As Label
End Class
