<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExportar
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblGrupo = New System.Windows.Forms.Label()
        Me.lblIdGrupo = New System.Windows.Forms.Label()
        Me.PainelSelecionarDados = New System.Windows.Forms.Panel()
        Me.BtnProcurarPasta = New System.Windows.Forms.PictureBox()
        Me.txtDestinoExportar = New System.Windows.Forms.TextBox()
        Me.lblOnde = New System.Windows.Forms.Label()
        Me.rbHtml = New System.Windows.Forms.RadioButton()
        Me.rbXML = New System.Windows.Forms.RadioButton()
        Me.rbCSV = New System.Windows.Forms.RadioButton()
        Me.rbExcel = New System.Windows.Forms.RadioButton()
        Me.lblExportarPara = New System.Windows.Forms.Label()
        Me.grpTabelas = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblTabela = New System.Windows.Forms.Label()
        Me.BarraProgresso1 = New SYBEVAN.BarraProgresso()
        Me.ckListaTabelas = New System.Windows.Forms.CheckedListBox()
        Me.ckSelecionatodastabelas = New System.Windows.Forms.CheckBox()
        Me.lblSalvando = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnExportar = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowser1 = New WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser(Me.components)
        Me.RbWeb = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.PainelSelecionarDados.SuspendLayout()
        CType(Me.BtnProcurarPasta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTabelas.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblGrupo)
        Me.Panel1.Controls.Add(Me.lblIdGrupo)
        Me.Panel1.Controls.Add(Me.PainelSelecionarDados)
        Me.Panel1.Controls.Add(Me.lblSalvando)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(791, 235)
        Me.Panel1.TabIndex = 1
        '
        'lblGrupo
        '
        Me.lblGrupo.AutoSize = True
        Me.lblGrupo.Location = New System.Drawing.Point(281, 216)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(0, 13)
        Me.lblGrupo.TabIndex = 11
        Me.lblGrupo.Visible = False
        '
        'lblIdGrupo
        '
        Me.lblIdGrupo.AutoSize = True
        Me.lblIdGrupo.Location = New System.Drawing.Point(184, 212)
        Me.lblIdGrupo.Name = "lblIdGrupo"
        Me.lblIdGrupo.Size = New System.Drawing.Size(13, 13)
        Me.lblIdGrupo.TabIndex = 10
        Me.lblIdGrupo.Text = "0"
        Me.lblIdGrupo.Visible = False
        '
        'PainelSelecionarDados
        '
        Me.PainelSelecionarDados.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PainelSelecionarDados.Controls.Add(Me.BtnProcurarPasta)
        Me.PainelSelecionarDados.Controls.Add(Me.txtDestinoExportar)
        Me.PainelSelecionarDados.Controls.Add(Me.lblOnde)
        Me.PainelSelecionarDados.Controls.Add(Me.RbWeb)
        Me.PainelSelecionarDados.Controls.Add(Me.rbHtml)
        Me.PainelSelecionarDados.Controls.Add(Me.rbXML)
        Me.PainelSelecionarDados.Controls.Add(Me.rbCSV)
        Me.PainelSelecionarDados.Controls.Add(Me.rbExcel)
        Me.PainelSelecionarDados.Controls.Add(Me.lblExportarPara)
        Me.PainelSelecionarDados.Controls.Add(Me.grpTabelas)
        Me.PainelSelecionarDados.Location = New System.Drawing.Point(8, 40)
        Me.PainelSelecionarDados.Name = "PainelSelecionarDados"
        Me.PainelSelecionarDados.Size = New System.Drawing.Size(780, 169)
        Me.PainelSelecionarDados.TabIndex = 9
        '
        'BtnProcurarPasta
        '
        Me.BtnProcurarPasta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnProcurarPasta.BackColor = System.Drawing.Color.White
        Me.BtnProcurarPasta.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnProcurarPasta.Image = My.Resources.Resources.procurar24x24
        Me.BtnProcurarPasta.Location = New System.Drawing.Point(749, 145)
        Me.BtnProcurarPasta.Name = "BtnProcurarPasta"
        Me.BtnProcurarPasta.Size = New System.Drawing.Size(16, 16)
        Me.BtnProcurarPasta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BtnProcurarPasta.TabIndex = 21
        Me.BtnProcurarPasta.TabStop = False
        '
        'txtDestinoExportar
        '
        Me.txtDestinoExportar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDestinoExportar.BackColor = System.Drawing.Color.White
        Me.txtDestinoExportar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDestinoExportar.Location = New System.Drawing.Point(227, 143)
        Me.txtDestinoExportar.Name = "txtDestinoExportar"
        Me.txtDestinoExportar.ReadOnly = True
        Me.txtDestinoExportar.Size = New System.Drawing.Size(540, 20)
        Me.txtDestinoExportar.TabIndex = 8
        '
        'lblOnde
        '
        Me.lblOnde.AutoSize = True
        Me.lblOnde.Location = New System.Drawing.Point(224, 126)
        Me.lblOnde.Name = "lblOnde"
        Me.lblOnde.Size = New System.Drawing.Size(36, 13)
        Me.lblOnde.TabIndex = 7
        Me.lblOnde.Tag = "10003" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblOnde.Text = "Onde:"
        '
        'rbHtml
        '
        Me.rbHtml.AutoSize = True
        Me.rbHtml.Location = New System.Drawing.Point(224, 85)
        Me.rbHtml.Name = "rbHtml"
        Me.rbHtml.Size = New System.Drawing.Size(55, 17)
        Me.rbHtml.TabIndex = 6
        Me.rbHtml.Text = "&HTML"
        Me.rbHtml.UseVisualStyleBackColor = True
        '
        'rbXML
        '
        Me.rbXML.AutoSize = True
        Me.rbXML.Location = New System.Drawing.Point(224, 66)
        Me.rbXML.Name = "rbXML"
        Me.rbXML.Size = New System.Drawing.Size(47, 17)
        Me.rbXML.TabIndex = 5
        Me.rbXML.Text = "&XML"
        Me.rbXML.UseVisualStyleBackColor = True
        '
        'rbCSV
        '
        Me.rbCSV.AutoSize = True
        Me.rbCSV.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.rbCSV.Location = New System.Drawing.Point(224, 45)
        Me.rbCSV.Name = "rbCSV"
        Me.rbCSV.Size = New System.Drawing.Size(174, 17)
        Me.rbCSV.TabIndex = 4
        Me.rbCSV.Text = "&Comma-separated values (CSV)"
        Me.rbCSV.UseVisualStyleBackColor = True
        '
        'rbExcel
        '
        Me.rbExcel.AutoSize = True
        Me.rbExcel.Checked = True
        Me.rbExcel.Location = New System.Drawing.Point(224, 24)
        Me.rbExcel.Name = "rbExcel"
        Me.rbExcel.Size = New System.Drawing.Size(51, 17)
        Me.rbExcel.TabIndex = 3
        Me.rbExcel.TabStop = True
        Me.rbExcel.Text = "Ex&cel"
        Me.rbExcel.UseVisualStyleBackColor = True
        '
        'lblExportarPara
        '
        Me.lblExportarPara.AutoSize = True
        Me.lblExportarPara.Location = New System.Drawing.Point(224, 6)
        Me.lblExportarPara.Name = "lblExportarPara"
        Me.lblExportarPara.Size = New System.Drawing.Size(73, 13)
        Me.lblExportarPara.TabIndex = 2
        Me.lblExportarPara.Tag = "10004" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblExportarPara.Text = "Exportar para:"
        '
        'grpTabelas
        '
        Me.grpTabelas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpTabelas.Controls.Add(Me.Panel4)
        Me.grpTabelas.Controls.Add(Me.ckSelecionatodastabelas)
        Me.grpTabelas.Location = New System.Drawing.Point(4, 4)
        Me.grpTabelas.Name = "grpTabelas"
        Me.grpTabelas.Padding = New System.Windows.Forms.Padding(10, 10, 10, 5)
        Me.grpTabelas.Size = New System.Drawing.Size(200, 162)
        Me.grpTabelas.TabIndex = 0
        Me.grpTabelas.TabStop = False
        Me.grpTabelas.Tag = "10005" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.grpTabelas.Text = "Tabelas"
        '
        'Panel4
        '
        Me.Panel4.AutoScroll = True
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Controls.Add(Me.ckListaTabelas)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(10, 40)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(180, 117)
        Me.Panel4.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblTabela)
        Me.Panel3.Controls.Add(Me.BarraProgresso1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 85)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(180, 32)
        Me.Panel3.TabIndex = 23
        '
        'lblTabela
        '
        Me.lblTabela.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTabela.Location = New System.Drawing.Point(0, 0)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(180, 17)
        Me.lblTabela.TabIndex = 11
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BarraProgresso1
        '
        Me.BarraProgresso1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BarraProgresso1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BarraProgresso1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BarraProgresso1.Location = New System.Drawing.Point(0, 16)
        Me.BarraProgresso1.Maximum = 100
        Me.BarraProgresso1.Minimum = 0
        Me.BarraProgresso1.Name = "BarraProgresso1"
        Me.BarraProgresso1.ProgressBarColor = System.Drawing.Color.SteelBlue
        Me.BarraProgresso1.Size = New System.Drawing.Size(180, 16)
        Me.BarraProgresso1.TabIndex = 10
        Me.BarraProgresso1.TextoAlignment = System.Drawing.StringAlignment.Center
        Me.BarraProgresso1.TextodaBarra = ""
        Me.BarraProgresso1.TextoLineAlignment = System.Drawing.StringAlignment.Center
        Me.BarraProgresso1.Value = 0
        Me.BarraProgresso1.Visible = False
        '
        'ckListaTabelas
        '
        Me.ckListaTabelas.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ckListaTabelas.CheckOnClick = True
        Me.ckListaTabelas.ColumnWidth = 50
        Me.ckListaTabelas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ckListaTabelas.FormattingEnabled = True
        Me.ckListaTabelas.Location = New System.Drawing.Point(0, 0)
        Me.ckListaTabelas.Name = "ckListaTabelas"
        Me.ckListaTabelas.Size = New System.Drawing.Size(180, 117)
        Me.ckListaTabelas.Sorted = True
        Me.ckListaTabelas.TabIndex = 2
        Me.ckListaTabelas.ThreeDCheckBoxes = True
        '
        'ckSelecionatodastabelas
        '
        Me.ckSelecionatodastabelas.AutoSize = True
        Me.ckSelecionatodastabelas.Dock = System.Windows.Forms.DockStyle.Top
        Me.ckSelecionatodastabelas.Location = New System.Drawing.Point(10, 23)
        Me.ckSelecionatodastabelas.Name = "ckSelecionatodastabelas"
        Me.ckSelecionatodastabelas.Size = New System.Drawing.Size(180, 17)
        Me.ckSelecionatodastabelas.TabIndex = 1
        Me.ckSelecionatodastabelas.Tag = "10006" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.ckSelecionatodastabelas.Text = "Selecionar todas as tabelas"
        Me.ckSelecionatodastabelas.UseVisualStyleBackColor = True
        '
        'lblSalvando
        '
        Me.lblSalvando.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSalvando.Image = My.Resources.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(5, 212)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10002" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblSalvando.Text = "Exportando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnExportar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(791, 34)
        Me.Panel2.TabIndex = 2
        '
        'btnExportar
        '
        Me.btnExportar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExportar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnExportar.FlatAppearance.BorderSize = 0
        Me.btnExportar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.WhiteSmoke
        Me.btnExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExportar.Image = My.Resources.Resources.exportar24x24
        Me.btnExportar.Location = New System.Drawing.Point(1, 0)
        Me.btnExportar.Name = "btnExportar"
        Me.btnExportar.Size = New System.Drawing.Size(30, 33)
        Me.btnExportar.TabIndex = 1
        Me.btnExportar.Tag = "T1001"
        Me.btnExportar.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(790, 1)
        Me.Panel7.TabIndex = 5
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "Selecione a pasta de destino"
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Timer1
        '
        '
        'FolderBrowser1
        '
        Me.FolderBrowser1.Multiselect = False
        Me.FolderBrowser1.RootFolder = "C:\"
        Me.FolderBrowser1.Title = "Please select a folder..."
        '
        'RbWeb
        '
        Me.RbWeb.AutoSize = True
        Me.RbWeb.Location = New System.Drawing.Point(224, 106)
        Me.RbWeb.Name = "RbWeb"
        Me.RbWeb.Size = New System.Drawing.Size(50, 17)
        Me.RbWeb.TabIndex = 6
        Me.RbWeb.Text = "WEB"
        Me.RbWeb.UseVisualStyleBackColor = True
        '
        'FrmExportar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(793, 237)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FrmExportar"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Exportar"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PainelSelecionarDados.ResumeLayout(False)
        Me.PainelSelecionarDados.PerformLayout()
        CType(Me.BtnProcurarPasta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTabelas.ResumeLayout(False)
        Me.grpTabelas.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnExportar As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PainelSelecionarDados As System.Windows.Forms.Panel
    Friend WithEvents grpTabelas As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ckSelecionatodastabelas As System.Windows.Forms.CheckBox
    Friend WithEvents ckListaTabelas As System.Windows.Forms.CheckedListBox
    Friend WithEvents rbHtml As System.Windows.Forms.RadioButton
    Friend WithEvents rbXML As System.Windows.Forms.RadioButton
    Friend WithEvents rbCSV As System.Windows.Forms.RadioButton
    Friend WithEvents rbExcel As System.Windows.Forms.RadioButton
    Friend WithEvents lblExportarPara As System.Windows.Forms.Label
    Friend WithEvents txtDestinoExportar As System.Windows.Forms.TextBox
    Friend WithEvents lblOnde As System.Windows.Forms.Label
    Friend WithEvents BtnProcurarPasta As System.Windows.Forms.PictureBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BarraProgresso1 As SYBEVAN.BarraProgresso
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblTabela As System.Windows.Forms.Label
    Friend WithEvents lblGrupo As System.Windows.Forms.Label
    Friend WithEvents lblIdGrupo As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FolderBrowser1 As WK.Libraries.BetterFolderBrowserNS.BetterFolderBrowser
    Friend WithEvents RbWeb As System.Windows.Forms.RadioButton
End Class
