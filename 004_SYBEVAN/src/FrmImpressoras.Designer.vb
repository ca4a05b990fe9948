<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImpressoras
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
        Me.BtnRepete = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNoSelecionado = New System.Windows.Forms.Label()
        Me.PicValidacao = New System.Windows.Forms.PictureBox()
        Me.txtLocalizacao = New System.Windows.Forms.TextBox()
        Me.txtDescricao = New System.Windows.Forms.TextBox()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.txtEndereco = New System.Windows.Forms.TextBox()
        Me.lblErro = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.lblAcao = New System.Windows.Forms.Label()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.MetroLabel6 = New System.Windows.Forms.Label()
        Me.MetroLabel4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnFavoritos = New System.Windows.Forms.PictureBox()
        Me.btnExcluir = New SYBEVAN.BorderlessFlatButton()
        Me.btnSalvar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtGrupo = New System.Windows.Forms.TextBox()
        Me.txtTipo = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.txtTipo)
        Me.Panel1.Controls.Add(Me.txtGrupo)
        Me.Panel1.Controls.Add(Me.BtnRepete)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblNoSelecionado)
        Me.Panel1.Controls.Add(Me.PicValidacao)
        Me.Panel1.Controls.Add(Me.txtLocalizacao)
        Me.Panel1.Controls.Add(Me.txtDescricao)
        Me.Panel1.Controls.Add(Me.txtNome)
        Me.Panel1.Controls.Add(Me.txtEndereco)
        Me.Panel1.Controls.Add(Me.lblErro)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.lblAcao)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.MetroLabel6)
        Me.Panel1.Controls.Add(Me.MetroLabel4)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(615, 186)
        Me.Panel1.TabIndex = 1
        '
        'BtnRepete
        '
        Me.BtnRepete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnRepete.Image = My.Resources.repete16x16
        Me.BtnRepete.Location = New System.Drawing.Point(218, 72)
        Me.BtnRepete.Name = "BtnRepete"
        Me.BtnRepete.Size = New System.Drawing.Size(16, 16)
        Me.BtnRepete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnRepete.TabIndex = 112
        Me.BtnRepete.TabStop = False
        Me.BtnRepete.Tag = "T1003"
        Me.ToolTip1.SetToolTip(Me.BtnRepete, "Repete")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(411, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Tag = "10004"
        Me.Label3.Text = "Localização"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(236, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 24
        Me.Label2.Tag = "10003"
        Me.Label2.Text = "Nome"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Tag = "10005"
        Me.Label4.Text = "Descrição"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(15, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "Endereço"
        '
        'lblNoSelecionado
        '
        Me.lblNoSelecionado.AutoSize = True
        Me.lblNoSelecionado.Location = New System.Drawing.Point(287, 225)
        Me.lblNoSelecionado.Name = "lblNoSelecionado"
        Me.lblNoSelecionado.Size = New System.Drawing.Size(13, 13)
        Me.lblNoSelecionado.TabIndex = 23
        Me.lblNoSelecionado.Text = "0"
        Me.lblNoSelecionado.Visible = False
        '
        'PicValidacao
        '
        Me.PicValidacao.Location = New System.Drawing.Point(193, 72)
        Me.PicValidacao.Name = "PicValidacao"
        Me.PicValidacao.Size = New System.Drawing.Size(16, 16)
        Me.PicValidacao.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicValidacao.TabIndex = 6
        Me.PicValidacao.TabStop = False
        '
        'txtLocalizacao
        '
        Me.txtLocalizacao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLocalizacao.Location = New System.Drawing.Point(414, 70)
        Me.txtLocalizacao.Name = "txtLocalizacao"
        Me.txtLocalizacao.Size = New System.Drawing.Size(169, 20)
        Me.txtLocalizacao.TabIndex = 2
        '
        'txtDescricao
        '
        Me.txtDescricao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescricao.Location = New System.Drawing.Point(18, 136)
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(567, 20)
        Me.txtDescricao.TabIndex = 3
        '
        'txtNome
        '
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNome.Location = New System.Drawing.Point(239, 70)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(169, 20)
        Me.txtNome.TabIndex = 1
        '
        'txtEndereco
        '
        Me.txtEndereco.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEndereco.Location = New System.Drawing.Point(18, 70)
        Me.txtEndereco.Name = "txtEndereco"
        Me.txtEndereco.Size = New System.Drawing.Size(195, 20)
        Me.txtEndereco.TabIndex = 0
        '
        'lblErro
        '
        Me.lblErro.AutoSize = True
        Me.lblErro.ForeColor = System.Drawing.Color.Maroon
        Me.lblErro.Location = New System.Drawing.Point(38, 95)
        Me.lblErro.Name = "lblErro"
        Me.lblErro.Size = New System.Drawing.Size(0, 13)
        Me.lblErro.TabIndex = 22
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(343, 355)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 21
        Me.lblCodigo.Text = "0"
        '
        'lblAcao
        '
        Me.lblAcao.AutoSize = True
        Me.lblAcao.Location = New System.Drawing.Point(277, 355)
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
        Me.lblSalvando.Location = New System.Drawing.Point(3, 163)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10008"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'MetroLabel6
        '
        Me.MetroLabel6.AutoSize = True
        Me.MetroLabel6.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MetroLabel6.ForeColor = System.Drawing.Color.Red
        Me.MetroLabel6.Location = New System.Drawing.Point(369, 293)
        Me.MetroLabel6.Name = "MetroLabel6"
        Me.MetroLabel6.Size = New System.Drawing.Size(30, 15)
        Me.MetroLabel6.TabIndex = 5
        Me.MetroLabel6.Text = "Tipo"
        '
        'MetroLabel4
        '
        Me.MetroLabel4.AutoSize = True
        Me.MetroLabel4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MetroLabel4.ForeColor = System.Drawing.Color.Red
        Me.MetroLabel4.Location = New System.Drawing.Point(359, 253)
        Me.MetroLabel4.Name = "MetroLabel4"
        Me.MetroLabel4.Size = New System.Drawing.Size(40, 15)
        Me.MetroLabel4.TabIndex = 5
        Me.MetroLabel4.Text = "Grupo"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.BtnFavoritos)
        Me.Panel2.Controls.Add(Me.btnExcluir)
        Me.Panel2.Controls.Add(Me.btnSalvar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(615, 34)
        Me.Panel2.TabIndex = 2
        '
        'BtnFavoritos
        '
        Me.BtnFavoritos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnFavoritos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFavoritos.Image = My.Resources.favoritos_24x24
        Me.BtnFavoritos.Location = New System.Drawing.Point(588, 3)
        Me.BtnFavoritos.Name = "BtnFavoritos"
        Me.BtnFavoritos.Size = New System.Drawing.Size(24, 24)
        Me.BtnFavoritos.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnFavoritos.TabIndex = 32
        Me.BtnFavoritos.TabStop = False
        Me.BtnFavoritos.Visible = False
        '
        'btnExcluir
        '
        Me.btnExcluir.BackColor = System.Drawing.Color.Transparent
        Me.btnExcluir.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExcluir.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExcluir.FlatAppearance.BorderSize = 0
        Me.btnExcluir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcluir.Image = My.Resources.excluir24x24
        Me.btnExcluir.Location = New System.Drawing.Point(31, 0)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.Size = New System.Drawing.Size(30, 33)
        Me.btnExcluir.TabIndex = 9
        Me.btnExcluir.TabStop = False
        Me.btnExcluir.Tag = "T1002"
        Me.btnExcluir.UseVisualStyleBackColor = False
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
        Me.btnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.btnSalvar.TabIndex = 8
        Me.btnSalvar.TabStop = False
        Me.btnSalvar.Tag = "T1001"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(614, 1)
        Me.Panel7.TabIndex = 5
        '
        'txtGrupo
        '
        Me.txtGrupo.Location = New System.Drawing.Point(405, 251)
        Me.txtGrupo.Name = "txtGrupo"
        Me.txtGrupo.Size = New System.Drawing.Size(100, 20)
        Me.txtGrupo.TabIndex = 113
        Me.txtGrupo.Visible = False
        '
        'txtTipo
        '
        Me.txtTipo.Location = New System.Drawing.Point(405, 285)
        Me.txtTipo.Name = "txtTipo"
        Me.txtTipo.Size = New System.Drawing.Size(100, 20)
        Me.txtTipo.TabIndex = 113
        Me.txtTipo.Visible = False
        '
        'FrmImpressoras
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(617, 188)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmImpressoras"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Impressoras"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.BtnRepete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicValidacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.BtnFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblErro As System.Windows.Forms.Label
    Friend WithEvents lblCodigo As System.Windows.Forms.Label
    Friend WithEvents lblAcao As System.Windows.Forms.Label
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents PicValidacao As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnExcluir As SYBEVAN.BorderlessFlatButton
    Friend WithEvents btnSalvar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents txtLocalizacao As System.Windows.Forms.TextBox
    Friend WithEvents txtDescricao As System.Windows.Forms.TextBox
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents txtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents lblNoSelecionado As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnFavoritos As System.Windows.Forms.PictureBox
    Friend WithEvents BtnRepete As System.Windows.Forms.PictureBox
    Friend WithEvents txtTipo As TextBox
    Friend WithEvents txtGrupo As TextBox
    Friend WithEvents MetroLabel4 As Label
    Friend WithEvents MetroLabel6 As Label
End Class
