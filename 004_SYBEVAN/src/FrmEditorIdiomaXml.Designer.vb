<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditorIdiomaXml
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
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BtnProcurar = New System.Windows.Forms.Button
        Me.TxtTexto = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Origem = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Traducao = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.Arquivo = New System.Windows.Forms.ColumnHeader
        Me.Autor = New System.Windows.Forms.ColumnHeader
        Me.Caminho = New System.Windows.Forms.ColumnHeader
        Me.ListaImagemFlags = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblArquivo = New System.Windows.Forms.Label
        Me.BarraProgresso1 = New SYBEVAN.BarraProgresso
        Me.lblSalvando = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnExcluir = New SYBEVAN.BorderlessFlatButton
        Me.btnSalvarCopiando = New SYBEVAN.BorderlessFlatButton
        Me.btnSalvar = New SYBEVAN.BorderlessFlatButton
        Me.btnNovo = New SYBEVAN.BorderlessFlatButton
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LblTagEditar = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1020, 563)
        Me.Panel1.TabIndex = 1
        '
        'BtnProcurar
        '
        Me.BtnProcurar.Location = New System.Drawing.Point(269, 3)
        Me.BtnProcurar.Name = "BtnProcurar"
        Me.BtnProcurar.Size = New System.Drawing.Size(91, 23)
        Me.BtnProcurar.TabIndex = 17
        Me.BtnProcurar.Tag = "10005"
        Me.BtnProcurar.Text = "Procurar"
        Me.BtnProcurar.UseVisualStyleBackColor = True
        '
        'TxtTexto
        '
        Me.TxtTexto.Location = New System.Drawing.Point(60, 5)
        Me.TxtTexto.Name = "TxtTexto"
        Me.TxtTexto.Size = New System.Drawing.Size(203, 20)
        Me.TxtTexto.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Tag = "10005"
        Me.Label1.Text = "Procurar"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Origem, Me.Traducao})
        Me.DataGridView1.Location = New System.Drawing.Point(3, 32)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(681, 468)
        Me.DataGridView1.TabIndex = 11
        '
        'Origem
        '
        Me.Origem.FillWeight = 150.0!
        Me.Origem.Frozen = True
        Me.Origem.HeaderText = "TAG"
        Me.Origem.MinimumWidth = 100
        Me.Origem.Name = "Origem"
        Me.Origem.ReadOnly = True
        Me.Origem.Width = 150
        '
        'Traducao
        '
        Me.Traducao.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Traducao.FillWeight = 300.0!
        Me.Traducao.HeaderText = ""
        Me.Traducao.MinimumWidth = 200
        Me.Traducao.Name = "Traducao"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.DarkGray
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(333, 537)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(687, 1)
        Me.Panel4.TabIndex = 14
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Splitter1.Location = New System.Drawing.Point(330, 34)
        Me.Splitter1.MinExtra = 300
        Me.Splitter1.MinSize = 300
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 504)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Arquivo, Me.Autor, Me.Caminho})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.LargeImageList = Me.ListaImagemFlags
        Me.ListView1.Location = New System.Drawing.Point(0, 34)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(330, 504)
        Me.ListView1.SmallImageList = Me.ListaImagemFlags
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView1.TabIndex = 12
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Arquivo
        '
        Me.Arquivo.Tag = "10002"
        Me.Arquivo.Text = "Arquivo"
        Me.Arquivo.Width = 150
        '
        'Autor
        '
        Me.Autor.Tag = "10003"
        Me.Autor.Text = "Autor"
        Me.Autor.Width = 150
        '
        'Caminho
        '
        Me.Caminho.Text = ""
        Me.Caminho.Width = 0
        '
        'ListaImagemFlags
        '
        Me.ListaImagemFlags.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ListaImagemFlags.ImageSize = New System.Drawing.Size(16, 16)
        Me.ListaImagemFlags.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lblArquivo)
        Me.Panel3.Controls.Add(Me.BarraProgresso1)
        Me.Panel3.Controls.Add(Me.lblSalvando)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 538)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1020, 25)
        Me.Panel3.TabIndex = 8
        '
        'lblArquivo
        '
        Me.lblArquivo.AutoSize = True
        Me.lblArquivo.Location = New System.Drawing.Point(194, 6)
        Me.lblArquivo.Name = "lblArquivo"
        Me.lblArquivo.Size = New System.Drawing.Size(0, 13)
        Me.lblArquivo.TabIndex = 26
        Me.lblArquivo.Visible = False
        '
        'BarraProgresso1
        '
        Me.BarraProgresso1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BarraProgresso1.Location = New System.Drawing.Point(837, 4)
        Me.BarraProgresso1.Maximum = 100
        Me.BarraProgresso1.Minimum = 0
        Me.BarraProgresso1.Name = "BarraProgresso1"
        Me.BarraProgresso1.ProgressBarColor = System.Drawing.Color.SteelBlue
        Me.BarraProgresso1.Size = New System.Drawing.Size(180, 17)
        Me.BarraProgresso1.TabIndex = 25
        Me.BarraProgresso1.Value = 0
        Me.BarraProgresso1.Visible = False
        '
        'lblSalvando
        '
        Me.lblSalvando.Image = My.Resources.disquete
        Me.lblSalvando.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSalvando.Location = New System.Drawing.Point(3, 2)
        Me.lblSalvando.Name = "lblSalvando"
        Me.lblSalvando.Size = New System.Drawing.Size(103, 23)
        Me.lblSalvando.TabIndex = 7
        Me.lblSalvando.Tag = "10004"
        Me.lblSalvando.Text = "Salvando"
        Me.lblSalvando.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSalvando.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnExcluir)
        Me.Panel2.Controls.Add(Me.btnSalvarCopiando)
        Me.Panel2.Controls.Add(Me.btnSalvar)
        Me.Panel2.Controls.Add(Me.btnNovo)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(1020, 34)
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
        Me.btnExcluir.Image = My.Resources.cancelar24x24
        Me.btnExcluir.Location = New System.Drawing.Point(91, 0)
        Me.btnExcluir.Name = "btnExcluir"
        Me.btnExcluir.Size = New System.Drawing.Size(30, 33)
        Me.btnExcluir.TabIndex = 12
        Me.btnExcluir.TabStop = False
        Me.btnExcluir.Tag = "T1004"
        Me.btnExcluir.UseVisualStyleBackColor = False
        '
        'btnSalvarCopiando
        '
        Me.btnSalvarCopiando.BackColor = System.Drawing.Color.Transparent
        Me.btnSalvarCopiando.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalvarCopiando.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSalvarCopiando.FlatAppearance.BorderSize = 0
        Me.btnSalvarCopiando.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalvarCopiando.Image = My.Resources.salvarnovo24x24
        Me.btnSalvarCopiando.Location = New System.Drawing.Point(61, 0)
        Me.btnSalvarCopiando.Name = "btnSalvarCopiando"
        Me.btnSalvarCopiando.Size = New System.Drawing.Size(30, 33)
        Me.btnSalvarCopiando.TabIndex = 8
        Me.btnSalvarCopiando.TabStop = False
        Me.btnSalvarCopiando.Tag = "T1002"
        Me.btnSalvarCopiando.UseVisualStyleBackColor = False
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.Color.Transparent
        Me.btnSalvar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSalvar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnSalvar.FlatAppearance.BorderSize = 0
        Me.btnSalvar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSalvar.Image = My.Resources.salvar24x24
        Me.btnSalvar.Location = New System.Drawing.Point(31, 0)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(30, 33)
        Me.btnSalvar.TabIndex = 6
        Me.btnSalvar.TabStop = False
        Me.btnSalvar.Tag = "T1001"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'btnNovo
        '
        Me.btnNovo.BackColor = System.Drawing.Color.Transparent
        Me.btnNovo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNovo.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNovo.FlatAppearance.BorderSize = 0
        Me.btnNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNovo.Image = My.Resources.novo24x24
        Me.btnNovo.Location = New System.Drawing.Point(1, 0)
        Me.btnNovo.Name = "btnNovo"
        Me.btnNovo.Size = New System.Drawing.Size(30, 33)
        Me.btnNovo.TabIndex = 9
        Me.btnNovo.TabStop = False
        Me.btnNovo.Tag = "T1003"
        Me.btnNovo.UseVisualStyleBackColor = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(1019, 1)
        Me.Panel7.TabIndex = 5
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.LblTagEditar)
        Me.Panel5.Controls.Add(Me.Label1)
        Me.Panel5.Controls.Add(Me.DataGridView1)
        Me.Panel5.Controls.Add(Me.BtnProcurar)
        Me.Panel5.Controls.Add(Me.TxtTexto)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(333, 34)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(687, 503)
        Me.Panel5.TabIndex = 18
        '
        'LblTagEditar
        '
        Me.LblTagEditar.AutoSize = True
        Me.LblTagEditar.Location = New System.Drawing.Point(384, 8)
        Me.LblTagEditar.Name = "LblTagEditar"
        Me.LblTagEditar.Size = New System.Drawing.Size(129, 13)
        Me.LblTagEditar.TabIndex = 18
        Me.LblTagEditar.Tag = "10006"
        Me.LblTagEditar.Text = "Clique na TAG para editar"
        Me.LblTagEditar.Visible = False
        '
        'FrmEditorIdiomaXml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1022, 565)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmEditorIdiomaXml"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Tradutor"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblSalvando As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents btnSalvar As SYBEVAN.BorderlessFlatButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Arquivo As System.Windows.Forms.ColumnHeader
    Friend WithEvents Autor As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListaImagemFlags As System.Windows.Forms.ImageList
    Friend WithEvents Caminho As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSalvarCopiando As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BarraProgresso1 As SYBEVAN.BarraProgresso
    Friend WithEvents lblArquivo As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnNovo As SYBEVAN.BorderlessFlatButton
    Friend WithEvents Origem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Traducao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnExcluir As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnProcurar As System.Windows.Forms.Button
    Friend WithEvents TxtTexto As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LblTagEditar As System.Windows.Forms.Label
End Class
