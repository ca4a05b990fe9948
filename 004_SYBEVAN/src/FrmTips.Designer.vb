<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTips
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTips))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Paginas = New System.Windows.Forms.ComboBox()
        Me.LblPosicao = New System.Windows.Forms.Label()
        Me.LblAtual = New System.Windows.Forms.Label()
        Me.LblTotal = New System.Windows.Forms.Label()
        Me.BtnDireita = New SYBEVAN.BorderlessFlatButton()
        Me.BtnEsquerda = New SYBEVAN.BorderlessFlatButton()
        Me.TxtArquivoDicas = New System.Windows.Forms.TextBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.LblPagina = New System.Windows.Forms.Label()
        Me.LblDe = New System.Windows.Forms.Label()
        Me.chkMostrarNovidades = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(2, 3)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(23, 23)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(790, 467)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Paginas)
        Me.Panel1.Controls.Add(Me.LblPosicao)
        Me.Panel1.Controls.Add(Me.LblAtual)
        Me.Panel1.Controls.Add(Me.LblTotal)
        Me.Panel1.Controls.Add(Me.BtnDireita)
        Me.Panel1.Controls.Add(Me.BtnEsquerda)
        Me.Panel1.Location = New System.Drawing.Point(4, 470)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 47)
        Me.Panel1.TabIndex = 1
        '
        'Paginas
        '
        Me.Paginas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Paginas.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Paginas.FormattingEnabled = True
        Me.Paginas.Location = New System.Drawing.Point(338, 15)
        Me.Paginas.Name = "Paginas"
        Me.Paginas.Size = New System.Drawing.Size(121, 23)
        Me.Paginas.TabIndex = 4
        '
        'LblPosicao
        '
        Me.LblPosicao.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblPosicao.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPosicao.ForeColor = System.Drawing.Color.White
        Me.LblPosicao.Location = New System.Drawing.Point(68, 13)
        Me.LblPosicao.Name = "LblPosicao"
        Me.LblPosicao.Size = New System.Drawing.Size(653, 27)
        Me.LblPosicao.TabIndex = 3
        Me.LblPosicao.Text = "0 de 0"
        Me.LblPosicao.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAtual
        '
        Me.LblAtual.AutoSize = True
        Me.LblAtual.ForeColor = System.Drawing.Color.White
        Me.LblAtual.Location = New System.Drawing.Point(484, 76)
        Me.LblAtual.Name = "LblAtual"
        Me.LblAtual.Size = New System.Drawing.Size(13, 15)
        Me.LblAtual.TabIndex = 2
        Me.LblAtual.Text = "0"
        Me.LblAtual.Visible = False
        '
        'LblTotal
        '
        Me.LblTotal.AutoSize = True
        Me.LblTotal.ForeColor = System.Drawing.Color.White
        Me.LblTotal.Location = New System.Drawing.Point(405, 76)
        Me.LblTotal.Name = "LblTotal"
        Me.LblTotal.Size = New System.Drawing.Size(13, 15)
        Me.LblTotal.TabIndex = 2
        Me.LblTotal.Text = "0"
        Me.LblTotal.Visible = False
        '
        'BtnDireita
        '
        Me.BtnDireita.BackColor = System.Drawing.Color.Transparent
        Me.BtnDireita.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDireita.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnDireita.Enabled = False
        Me.BtnDireita.FlatAppearance.BorderSize = 0
        Me.BtnDireita.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.BtnDireita.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.BtnDireita.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDireita.Image = My.Resources.Resources.seta_direita_64x64
        Me.BtnDireita.Location = New System.Drawing.Point(727, 0)
        Me.BtnDireita.Name = "BtnDireita"
        Me.BtnDireita.Size = New System.Drawing.Size(61, 47)
        Me.BtnDireita.TabIndex = 1
        Me.BtnDireita.TabStop = False
        Me.BtnDireita.UseVisualStyleBackColor = False
        '
        'BtnEsquerda
        '
        Me.BtnEsquerda.BackColor = System.Drawing.Color.Transparent
        Me.BtnEsquerda.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEsquerda.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnEsquerda.Enabled = False
        Me.BtnEsquerda.FlatAppearance.BorderSize = 0
        Me.BtnEsquerda.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.BtnEsquerda.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Gainsboro
        Me.BtnEsquerda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnEsquerda.Image = My.Resources.Resources.seta_esquerda_64x64
        Me.BtnEsquerda.Location = New System.Drawing.Point(0, 0)
        Me.BtnEsquerda.Name = "BtnEsquerda"
        Me.BtnEsquerda.Size = New System.Drawing.Size(61, 47)
        Me.BtnEsquerda.TabIndex = 0
        Me.BtnEsquerda.TabStop = False
        Me.BtnEsquerda.UseVisualStyleBackColor = False
        '
        'TxtArquivoDicas
        '
        Me.TxtArquivoDicas.Location = New System.Drawing.Point(346, 123)
        Me.TxtArquivoDicas.Multiline = True
        Me.TxtArquivoDicas.Name = "TxtArquivoDicas"
        Me.TxtArquivoDicas.Size = New System.Drawing.Size(95, 64)
        Me.TxtArquivoDicas.TabIndex = 2
        Me.TxtArquivoDicas.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 15
        Me.ListBox1.Location = New System.Drawing.Point(261, 123)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(79, 64)
        Me.ListBox1.TabIndex = 4
        Me.ListBox1.Visible = False
        '
        'LblPagina
        '
        Me.LblPagina.AutoSize = True
        Me.LblPagina.Location = New System.Drawing.Point(0, 0)
        Me.LblPagina.Name = "LblPagina"
        Me.LblPagina.Size = New System.Drawing.Size(43, 15)
        Me.LblPagina.TabIndex = 5
        Me.LblPagina.Tag = "10002"
        Me.LblPagina.Text = "Página"
        Me.LblPagina.Visible = False
        '
        'LblDe
        '
        Me.LblDe.AutoSize = True
        Me.LblDe.Location = New System.Drawing.Point(0, 17)
        Me.LblDe.Name = "LblDe"
        Me.LblDe.Size = New System.Drawing.Size(20, 15)
        Me.LblDe.TabIndex = 6
        Me.LblDe.Tag = "10002"
        Me.LblDe.Text = "de"
        Me.LblDe.Visible = False
        '
        'chkMostrarNovidades
        '
        Me.chkMostrarNovidades.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkMostrarNovidades.AutoSize = True
        Me.chkMostrarNovidades.Location = New System.Drawing.Point(7, 519)
        Me.chkMostrarNovidades.Name = "chkMostrarNovidades"
        Me.chkMostrarNovidades.Size = New System.Drawing.Size(181, 19)
        Me.chkMostrarNovidades.TabIndex = 7
        Me.chkMostrarNovidades.Tag = "10004"
        Me.chkMostrarNovidades.Text = "Não mostrar ela tela no ínicio"
        Me.chkMostrarNovidades.UseVisualStyleBackColor = True
        '
        'FrmTips
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(795, 540)
        Me.Controls.Add(Me.chkMostrarNovidades)
        Me.Controls.Add(Me.LblDe)
        Me.Controls.Add(Me.LblPagina)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TxtArquivoDicas)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(811, 579)
        Me.Name = "FrmTips"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Dicas"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnEsquerda As BorderlessFlatButton
    Friend WithEvents BtnDireita As BorderlessFlatButton
    Friend WithEvents TxtArquivoDicas As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents LblAtual As System.Windows.Forms.Label
    Friend WithEvents LblTotal As System.Windows.Forms.Label
    Friend WithEvents LblPosicao As System.Windows.Forms.Label
    Friend WithEvents Paginas As System.Windows.Forms.ComboBox
    Friend WithEvents LblPagina As System.Windows.Forms.Label
    Friend WithEvents LblDe As System.Windows.Forms.Label
    Friend WithEvents chkMostrarNovidades As System.Windows.Forms.CheckBox
End Class
