<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlterarSenha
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAlterarSenha))
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.txtResposta = New System.Windows.Forms.TextBox()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnSalvar = New System.Windows.Forms.Button()
        Me.txtPergunta = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkAutomaticamente = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtSenhaAtual = New SYBEVAN.TextBoxSenha()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtNovaSenha = New SYBEVAN.TextBoxSenha()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblUsuario
        '
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.Location = New System.Drawing.Point(813, 315)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(0, 20)
        Me.lblUsuario.TabIndex = 20
        Me.lblUsuario.Visible = False
        '
        'txtResposta
        '
        Me.txtResposta.AcceptsReturn = True
        Me.txtResposta.AcceptsTab = True
        Me.txtResposta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResposta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResposta.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.txtResposta.Location = New System.Drawing.Point(27, 217)
        Me.txtResposta.Name = "txtResposta"
        Me.txtResposta.Size = New System.Drawing.Size(374, 30)
        Me.txtResposta.TabIndex = 7
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(1, 325)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(120, 27)
        Me.lblSalvando.TabIndex = 10
        Me.lblSalvando.Tag = "10008"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnCancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnCancelar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnCancelar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ForeColor = System.Drawing.Color.White
        Me.btnCancelar.Location = New System.Drawing.Point(231, 298)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(107, 44)
        Me.btnCancelar.TabIndex = 10
        Me.btnCancelar.Tag = "10007"
        Me.btnCancelar.Text = "C&ancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'btnSalvar
        '
        Me.btnSalvar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSalvar.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(173, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.btnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalvar.Enabled = False
        Me.btnSalvar.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSalvar.FlatAppearance.BorderSize = 0
        Me.btnSalvar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(166, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.btnSalvar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer))
        Me.btnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalvar.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvar.ForeColor = System.Drawing.Color.White
        Me.btnSalvar.Location = New System.Drawing.Point(111, 298)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(107, 44)
        Me.btnSalvar.TabIndex = 9
        Me.btnSalvar.Tag = "10006"
        Me.btnSalvar.Text = "&Alterar"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'txtPergunta
        '
        Me.txtPergunta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPergunta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtPergunta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtPergunta.FormattingEnabled = True
        Me.txtPergunta.Location = New System.Drawing.Point(0, 0)
        Me.txtPergunta.Name = "txtPergunta"
        Me.txtPergunta.Size = New System.Drawing.Size(372, 28)
        Me.txtPergunta.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.txtPergunta)
        Me.Panel3.Location = New System.Drawing.Point(27, 159)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(374, 27)
        Me.Panel3.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(27, 195)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Tag = "10005"
        Me.Label4.Text = "&Resposta"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAutomaticamente
        '
        Me.chkAutomaticamente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAutomaticamente.AutoSize = True
        Me.chkAutomaticamente.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkAutomaticamente.Location = New System.Drawing.Point(27, 250)
        Me.chkAutomaticamente.Name = "chkAutomaticamente"
        Me.chkAutomaticamente.Size = New System.Drawing.Size(182, 24)
        Me.chkAutomaticamente.TabIndex = 8
        Me.chkAutomaticamente.Tag = "10009"
        Me.chkAutomaticamente.Text = "Entre automaticamente"
        Me.chkAutomaticamente.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label3.Location = New System.Drawing.Point(27, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "10004"
        Me.Label3.Text = "&Pergunta secreta"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "&Senha atual"
        '
        'TxtSenhaAtual
        '
        Me.TxtSenhaAtual.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtSenhaAtual.ForeColor = System.Drawing.Color.Black
        Me.TxtSenhaAtual.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtSenhaAtual.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtSenhaAtual.Location = New System.Drawing.Point(27, 40)
        Me.TxtSenhaAtual.LostFocusColor = System.Drawing.Color.White
        Me.TxtSenhaAtual.Name = "TxtSenhaAtual"
        Me.TxtSenhaAtual.Size = New System.Drawing.Size(374, 27)
        Me.TxtSenhaAtual.TabIndex = 1
        Me.TxtSenhaAtual.Tag = ""
        Me.TxtSenhaAtual.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtSenhaAtual.TextoVazioDescricao = ""
        Me.TxtSenhaAtual.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "10003"
        Me.Label2.Text = "&Nova senha"
        '
        'TxtNovaSenha
        '
        Me.TxtNovaSenha.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtNovaSenha.ForeColor = System.Drawing.Color.Black
        Me.TxtNovaSenha.ForeColorRotulo = System.Drawing.Color.Black
        Me.TxtNovaSenha.GotFocusColor = System.Drawing.Color.LightYellow
        Me.TxtNovaSenha.Location = New System.Drawing.Point(27, 101)
        Me.TxtNovaSenha.LostFocusColor = System.Drawing.Color.White
        Me.TxtNovaSenha.Name = "TxtNovaSenha"
        Me.TxtNovaSenha.Size = New System.Drawing.Size(374, 27)
        Me.TxtNovaSenha.TabIndex = 3
        Me.TxtNovaSenha.Tag = ""
        Me.TxtNovaSenha.TextoVazioColor = System.Drawing.Color.Gray
        Me.TxtNovaSenha.TextoVazioDescricao = ""
        Me.TxtNovaSenha.UseSystemPasswordChar = True
        '
        'FrmAlterarSenha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(428, 353)
        Me.Controls.Add(Me.TxtNovaSenha)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtSenhaAtual)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkAutomaticamente)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblUsuario)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.txtResposta)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.lblSalvando)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAlterarSenha"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Definir Nova Senha"
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblUsuario As Label
    Friend WithEvents txtResposta As TextBox
    Friend WithEvents lblSalvando As Label
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnSalvar As Button
    Friend WithEvents txtPergunta As ComboBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents chkAutomaticamente As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TxtSenhaAtual As TextBoxSenha
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtNovaSenha As TextBoxSenha
End Class
