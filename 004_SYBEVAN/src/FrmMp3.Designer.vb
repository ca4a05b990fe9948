<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMp3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMp3))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnFechar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnAbrir = New System.Windows.Forms.ToolStripSplitButton()
        Me.BtnSalvar = New System.Windows.Forms.ToolStripButton()
        Me.BtnExcluir = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnLimpar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnAleatorio = New System.Windows.Forms.ToolStripButton()
        Me.BtnLoop = New System.Windows.Forms.ToolStripButton()
        Me.BtnPlay = New System.Windows.Forms.ToolStripButton()
        Me.BtnParar = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LblTocando = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblMusica = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblPlaylist = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblNomePlaylist = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AbrirDialogo = New System.Windows.Forms.OpenFileDialog()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Musica = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Artista = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Album = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Duracao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Ano = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Genero = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Comentarios = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Wmp1 = New AxWMPLib.AxWindowsMediaPlayer()
        Me.SalvarDialogo = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AlbumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArtistaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComentarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.Wmp1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnFechar, Me.ToolStripSeparator3, Me.BtnAbrir, Me.BtnSalvar, Me.BtnExcluir, Me.ToolStripSeparator1, Me.BtnLimpar, Me.ToolStripSeparator2, Me.BtnAleatorio, Me.BtnLoop, Me.BtnPlay, Me.BtnParar})
        Me.ToolStrip1.Location = New System.Drawing.Point(5, 5)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(982, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'BtnFechar
        '
        Me.BtnFechar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFechar.Image = My.Resources.Resources.sair16x16
        Me.BtnFechar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFechar.Name = "BtnFechar"
        Me.BtnFechar.Size = New System.Drawing.Size(23, 22)
        Me.BtnFechar.Text = "Fechar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BtnAbrir
        '
        Me.BtnAbrir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAbrir.Image = My.Resources.Resources.abrir16x16
        Me.BtnAbrir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAbrir.Name = "BtnAbrir"
        Me.BtnAbrir.Size = New System.Drawing.Size(32, 22)
        Me.BtnAbrir.Tag = "10000"
        Me.BtnAbrir.Text = "Inserir música"
        Me.BtnAbrir.ToolTipText = "Abrir    Ctrl + O"
        '
        'BtnSalvar
        '
        Me.BtnSalvar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnSalvar.Image = My.Resources.Resources.salvar16x16
        Me.BtnSalvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnSalvar.Name = "BtnSalvar"
        Me.BtnSalvar.Size = New System.Drawing.Size(23, 22)
        Me.BtnSalvar.Tag = "10001"
        Me.BtnSalvar.Text = "Salvar playlist"
        '
        'BtnExcluir
        '
        Me.BtnExcluir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnExcluir.Image = My.Resources.Resources.excluir24x24
        Me.BtnExcluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnExcluir.Name = "BtnExcluir"
        Me.BtnExcluir.Size = New System.Drawing.Size(23, 22)
        Me.BtnExcluir.Tag = "10004"
        Me.BtnExcluir.Text = "Excluir selecionado"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BtnLimpar
        '
        Me.BtnLimpar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnLimpar.Image = My.Resources.Resources.clear16x16
        Me.BtnLimpar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLimpar.Name = "BtnLimpar"
        Me.BtnLimpar.Size = New System.Drawing.Size(23, 22)
        Me.BtnLimpar.Tag = "10005"
        Me.BtnLimpar.Text = "Limpar tudo"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BtnAleatorio
        '
        Me.BtnAleatorio.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnAleatorio.Image = My.Resources.Resources.aleatorio20x20
        Me.BtnAleatorio.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnAleatorio.Name = "BtnAleatorio"
        Me.BtnAleatorio.Size = New System.Drawing.Size(23, 22)
        Me.BtnAleatorio.Tag = "10006"
        Me.BtnAleatorio.Text = "Tocar aleatoriamente"
        '
        'BtnLoop
        '
        Me.BtnLoop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnLoop.Image = My.Resources.Resources.loop20x20
        Me.BtnLoop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnLoop.Name = "BtnLoop"
        Me.BtnLoop.Size = New System.Drawing.Size(23, 22)
        Me.BtnLoop.Tag = "10024"
        Me.BtnLoop.Text = "Repetir"
        '
        'BtnPlay
        '
        Me.BtnPlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPlay.Image = My.Resources.Resources.play20x20
        Me.BtnPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPlay.Name = "BtnPlay"
        Me.BtnPlay.Size = New System.Drawing.Size(23, 22)
        Me.BtnPlay.Tag = "10002"
        Me.BtnPlay.Text = "Tocar lista"
        '
        'BtnParar
        '
        Me.BtnParar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnParar.Enabled = False
        Me.BtnParar.Image = My.Resources.Resources.stop20x20
        Me.BtnParar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnParar.Name = "BtnParar"
        Me.BtnParar.Size = New System.Drawing.Size(23, 22)
        Me.BtnParar.Tag = "10003"
        Me.BtnParar.Text = "Parar"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LblTocando, Me.LblMusica, Me.LblPlaylist, Me.LblNomePlaylist})
        Me.StatusStrip1.Location = New System.Drawing.Point(1, 329)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(992, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LblTocando
        '
        Me.LblTocando.Name = "LblTocando"
        Me.LblTocando.Size = New System.Drawing.Size(977, 17)
        Me.LblTocando.Spring = True
        Me.LblTocando.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblTocando.Visible = False
        '
        'LblMusica
        '
        Me.LblMusica.Name = "LblMusica"
        Me.LblMusica.Size = New System.Drawing.Size(0, 17)
        Me.LblMusica.Visible = False
        '
        'LblPlaylist
        '
        Me.LblPlaylist.Name = "LblPlaylist"
        Me.LblPlaylist.Size = New System.Drawing.Size(0, 17)
        '
        'LblNomePlaylist
        '
        Me.LblNomePlaylist.Name = "LblNomePlaylist"
        Me.LblNomePlaylist.Size = New System.Drawing.Size(0, 17)
        Me.LblNomePlaylist.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AbrirDialogo
        '
        Me.AbrirDialogo.DefaultExt = "*.mp3"
        Me.AbrirDialogo.Filter = "Músicas (*.mp3)|*.mp3|Playlist|*.pl"
        Me.AbrirDialogo.Multiselect = True
        Me.AbrirDialogo.RestoreDirectory = True
        Me.AbrirDialogo.SupportMultiDottedExtensions = True
        Me.AbrirDialogo.Title = "Selecionar músicas"
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Musica, Me.Artista, Me.Album, Me.Duracao, Me.Ano, Me.Genero, Me.Comentarios})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(5, 30)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(982, 249)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Musica
        '
        Me.Musica.Tag = "10007"
        Me.Musica.Text = "Música"
        Me.Musica.Width = 200
        '
        'Artista
        '
        Me.Artista.Tag = "10008"
        Me.Artista.Text = "Artista"
        Me.Artista.Width = 200
        '
        'Album
        '
        Me.Album.Tag = "10009"
        Me.Album.Text = "Album"
        Me.Album.Width = 200
        '
        'Duracao
        '
        Me.Duracao.Text = "Duração"
        '
        'Ano
        '
        Me.Ano.Tag = "10010"
        Me.Ano.Text = "Ano"
        '
        'Genero
        '
        Me.Genero.Tag = "10011"
        Me.Genero.Text = "Genero"
        Me.Genero.Width = 100
        '
        'Comentarios
        '
        Me.Comentarios.Tag = "10012"
        Me.Comentarios.Text = "Comentarios"
        Me.Comentarios.Width = 200
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "vazio20x20.png")
        Me.ImageList1.Images.SetKeyName(1, "play20x20.png")
        Me.ImageList1.Images.SetKeyName(2, "pausar20x20.png")
        '
        'Wmp1
        '
        Me.Wmp1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Wmp1.Enabled = True
        Me.Wmp1.Location = New System.Drawing.Point(5, 279)
        Me.Wmp1.Name = "Wmp1"
        Me.Wmp1.OcxState = CType(resources.GetObject("Wmp1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Wmp1.Size = New System.Drawing.Size(982, 44)
        Me.Wmp1.TabIndex = 3
        '
        'SalvarDialogo
        '
        Me.SalvarDialogo.DefaultExt = "*.wpl"
        Me.SalvarDialogo.Filter = "Playlist (*.pl)|*.pl"
        Me.SalvarDialogo.RestoreDirectory = True
        Me.SalvarDialogo.Title = "Salvar Playlist"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlbumToolStripMenuItem, Me.ArtistaToolStripMenuItem, Me.ComentarioToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(138, 70)
        '
        'AlbumToolStripMenuItem
        '
        Me.AlbumToolStripMenuItem.Checked = True
        Me.AlbumToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlbumToolStripMenuItem.Name = "AlbumToolStripMenuItem"
        Me.AlbumToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.AlbumToolStripMenuItem.Text = "Album"
        '
        'ArtistaToolStripMenuItem
        '
        Me.ArtistaToolStripMenuItem.Checked = True
        Me.ArtistaToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ArtistaToolStripMenuItem.Name = "ArtistaToolStripMenuItem"
        Me.ArtistaToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ArtistaToolStripMenuItem.Text = "Artista"
        '
        'ComentarioToolStripMenuItem
        '
        Me.ComentarioToolStripMenuItem.Checked = True
        Me.ComentarioToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ComentarioToolStripMenuItem.Name = "ComentarioToolStripMenuItem"
        Me.ComentarioToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ComentarioToolStripMenuItem.Text = "Comentário"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Wmp1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(992, 328)
        Me.Panel1.TabIndex = 4
        '
        'FrmMp3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(994, 352)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(713, 327)
        Me.Name = "FrmMp3"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Mini MP3 Player"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.Wmp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblMusica As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnExcluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents AbrirDialogo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Musica As System.Windows.Forms.ColumnHeader
    Friend WithEvents Artista As System.Windows.Forms.ColumnHeader
    Friend WithEvents Album As System.Windows.Forms.ColumnHeader
    Friend WithEvents Ano As System.Windows.Forms.ColumnHeader
    Friend WithEvents Wmp1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents BtnSalvar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnLimpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents SalvarDialogo As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnPlay As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnParar As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblTocando As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnAleatorio As System.Windows.Forms.ToolStripButton
    Friend WithEvents Genero As System.Windows.Forms.ColumnHeader
    Friend WithEvents Comentarios As System.Windows.Forms.ColumnHeader
    Friend WithEvents LblPlaylist As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Duracao As System.Windows.Forms.ColumnHeader
    Friend WithEvents BtnLoop As ToolStripButton
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents AlbumToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ArtistaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ComentarioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LblNomePlaylist As ToolStripStatusLabel
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents BtnAbrir As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnFechar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
