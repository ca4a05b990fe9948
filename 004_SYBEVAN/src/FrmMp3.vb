' Keeps a music list in ListView1 and plays it through the Windows Media Player control Wmp1.
' Songs arrive from the open dialog, the recent-files drop-down or the playlist path opened at
' load. Each song's ID3 tags fill a row whose Tag holds the full file path, and rows are
' de-duplicated by title. The lPlay flag mirrors play state: TocarPlaylist, the stop button,
' FormClosing and the StatusChange handler all keep it current. Recent paths persist in
' My.Settings.RecentMP3, while shuffle, repeat, column visibility and the last playlist persist in
' an INI file through modINI. Option Compare Text makes string = and InStr comparisons in this
' file case-insensitive.
Option Compare Text

Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml
Imports System.Text
Imports ID3TagLibrary
Imports WMPLib

Public Class FrmMp3
    ''' <summary>
    ''' True while the form considers playback active. While it is True the Delete key refuses to
    ''' remove rows, and TocarPlaylist pauses instead of rebuilding the player playlist.
    ''' </summary>
    Dim lPlay As Boolean = False
    Dim mblnShow As Boolean = True
#Region "Gerenciamento de Arquivos Recentes"
    ''' <summary>
    ''' Upper bound on the recent list. For example, after an insert leaves 31 entries, RemoveAt(30)
    ''' drops the oldest one, which sits at the end.
    ''' </summary>
    Private Const MAX_RECENT_FILES As Integer = 30
    ''' <summary>
    ''' Rebuilds the BtnAbrir drop-down from settings. The clear item always comes first; the
    ''' separator and one item per stored path are added only when entries exist. Paths appear
    ''' newest first because UpdateRecentFiles inserts at index 0.
    ''' </summary>
    Private Sub LoadRecentFiles()
        Dim col As StringCollection = My.Settings.RecentMP3

        ' The setting may be Nothing on a first run. Creating an empty collection here lets this
        ' method and later UpdateRecentFiles calls work.
        If col Is Nothing Then
            My.Settings.RecentMP3 = New StringCollection()
            col = My.Settings.RecentMP3
        End If

        ' The drop-down is cleared first because this runs after every update; without it, the
        ' items would pile up.
        BtnAbrir.DropDownItems.Clear()
        ' Adicionar limpar lista
        BtnAbrir.DropDownItems.Add(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10044"), My.Resources.clear16x16, AddressOf LimparListaDeArquivosRecentesToolStripMenuItem_Click)
        If col.Count > 0 Then
            ' Creating Separator
            Dim toolStripSeparator As New ToolStripSeparator()
            BtnAbrir.DropDownItems.AddRange(New ToolStripItem() {toolStripSeparator})

            ' Creating ToolStripMenuItem for each recent file
            BtnAbrir.DropDownItems.AddRange(col.Cast(Of String)().[Select](Function(filePath) New ToolStripMenuItem(filePath, Nothing, AddressOf RecentFileMenuItems_Click)).ToArray())

            ' save the changes
            My.Settings.Save()
        End If
    End Sub
    Private Sub ClearRecentFiles()
        ' clear the ToolStripMenuItem
        BtnAbrir.DropDownItems.Clear()
        ' add again the clear menu
        BtnAbrir.DropDownItems.Add(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10044"), My.Resources.clear16x16, AddressOf LimparListaDeArquivosRecentesToolStripMenuItem_Click)

        ' Clear the recent files
        My.Settings.RecentMP3.Clear()
        ' After this, only the translated clear item remains in the drop-down.
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Moves a path to the front. For example, [A,B,C] with B opened becomes [A,C] and then
    ''' [B,A,C]. If the collection is still Nothing, nothing is recorded. At form load the playlist
    ''' opens before LoadRecentFiles creates the collection, so on a first run that playlist is not
    ''' recorded.
    ''' </summary>
    Private Sub UpdateRecentFiles(ByVal filePath As String)
        ' Get the recent files
        Dim col As StringCollection = My.Settings.RecentMP3

        ' check if the recent file is not nothing
        If Not (IsNothing(col)) Then
            ' StringCollection.Contains is an exact, case-sensitive match that Option Compare Text
            ' does not affect, so paths differing only in letter case are kept as separate
            ' entries.
            If col.Contains(filePath) Then
                col.Remove(filePath)
            End If
            ' add the last file to the to the recent files 
            col.Insert(0, filePath)

            ' keep at most 'MaxRecentFiles' files
            While col.Count > MAX_RECENT_FILES
                col.RemoveAt(MAX_RECENT_FILES)
            End While
            LoadRecentFiles()
        End If
    End Sub

    ''' <summary>
    ''' Opening a .wpl replaces the list contents, while opening a .mp3 appends one row. Other
    ''' extensions do nothing, and any exception is swallowed silently.
    ''' </summary>
    Private Sub RecentFileMenuItems_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim fileName As String = menuItem.Text
            Dim ext = Path.GetExtension(fileName)
            ' A path without an extension yields "", which matches no case.
            Select Case ext.ToLower
                Case ".wpl"
                    ListView1.Items.Clear()
                    AbrirPlaylist(fileName)
                Case ".mp3"
                    AbrirArquivoMP3(fileName)
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LimparListaDeArquivosRecentesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ClearRecentFiles()
    End Sub

#End Region

    ''' <summary>
    ''' Builds the four columns in a fixed order. SubItems are added in the same order, and
    ''' VerArtista, VerAlbum and VerComentario address columns 1, 2 and 3 by index, so all three
    ''' must change together.
    ''' </summary>
    Private Sub TraduzirListview()
        ' Traduzir tabela
        ListView1.Items.Clear()
        ListView1.View = View.Details
        ListView1.CheckBoxes = False
        ListView1.OwnerDraw = False
        ListView1.Columns.Clear()
        ListView1.Columns.Add("Musica", TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10007"), 200, HorizontalAlignment.Left, 0)
        ListView1.Columns.Add("Artista", TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10008"), 200, HorizontalAlignment.Left, 0)
        ListView1.Columns.Add("Album", TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10009"), 200, HorizontalAlignment.Left, 0)
        ListView1.Columns.Add("Comentarios", TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10012"), 200, HorizontalAlignment.Left, 0)
    End Sub

    ''' <summary>
    ''' Streams the XML file node by node. Every text node overwrites the playlist name label, so
    ''' the last one wins. Every element named media (case-insensitive) whose src file exists
    ''' becomes a row. Existing rows are not cleared here; callers that want a replacement clear the
    ''' list first.
    ''' </summary>
    Private Sub AbrirPlaylist(ByVal Arquivo As String)
        Dim xmlRead As New XmlTextReader(Arquivo)
        ' With no resolver, the reader does not fetch external DTDs or entities referenced by the
        ' file.
        xmlRead.XmlResolver = Nothing
        Try
        While (xmlRead.Read())
            ' instanciando os dados de propriedades
            Select Case xmlRead.NodeType
                Case XmlNodeType.Text
                    LblNomePlaylist.Text = "Playlist " + xmlRead.Value
                Case XmlNodeType.Element
                    ' GetAttribute returns Nothing when src is absent, and File.Exists(Nothing) is
                    ' False, so such elements are skipped.
                    Dim AbrirArquivo As String = xmlRead.GetAttribute("src")
                    If xmlRead.Name.ToLower = "media" Then
                        If File.Exists(AbrirArquivo) Then
                            Dim ID3Arquivo As ID3TagLibrary.MP3File = New ID3TagLibrary.MP3File(AbrirArquivo)

                            Dim Titulo_Musica As String = FuncoesMP3.TituloMusica(ID3Arquivo.Title, Path.GetFileNameWithoutExtension(AbrirArquivo))
                            Dim Artista As String = Funcoes.PrimeiraLetraMaiusculaTodas(ID3Arquivo.Artist)
                            Dim Album As String = Funcoes.PrimeiraLetraMaiusculaTodas(ID3Arquivo.Album)
                            Dim Comentario As String = ID3Arquivo.Comment

                            ' Duplicates are detected by title, not by path. A second file that
                            ' resolves to the same title is skipped, even if it is a different
                            ' file.
                            If Not ExisteMusica(Titulo_Musica) Then
                                With ListView1
                                    Dim Musica_Playlist As ListViewItem = New ListViewItem()
                                    Musica_Playlist.Text = Titulo_Musica
                                    Musica_Playlist.ImageIndex = 0
                                    Musica_Playlist.SubItems.Add(Artista)
                                    Musica_Playlist.SubItems.Add(Album)
                                    Musica_Playlist.SubItems.Add(Comentario)
                                    Musica_Playlist.Tag = AbrirArquivo
                                    .Items.Add(Musica_Playlist)
                                    .AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                                End With
                            End If
                        End If
                    End If
            End Select
        End While
        ' Per-row resizing uses content width; this final pass resizes to header size after all
        ' rows are in.
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        ' These three steps run only when the whole file parses. A read error skips them and
        ' propagates to the caller, and the Finally block still closes the reader.
        ArquivoPlaylist = Arquivo
        UpdateRecentFiles(Arquivo)
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "Playlist", Arquivo)
        Finally
        ' Fechar arquivo XML
        xmlRead.Close()
        xmlRead.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' With a non-empty path, only playlists are handled directly. With an empty path, a file
    ''' dialog opens, and each chosen file is routed by extension. Playlists chosen here are
    ''' appended to the current rows rather than replacing them. Exceptions are swallowed.
    ''' </summary>
    Private Sub AbrirArquivo(ByVal Arquivo As String)
        Dim MusicaSucesso As Boolean = False

        Try
            If Arquivo <> "" Then
                Dim ext = Path.GetExtension(Arquivo)
                Select Case ext.ToLower
                    Case ".wpl"
                        AbrirPlaylist(Arquivo)
                    Case ".mp3"

                End Select

            Else
                AbrirDialogo.Title = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10007")
                ' Each pair of the filter is a label followed by a pattern. The first label reuses
                ' the song-column caption key 10007.
                AbrirDialogo.Filter = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10007") & " (*.mp3)|*.mp3|Playlist|*.wpl|Todos os arquivos (*.mp3;*.wpl)|*.mp3;*.wpl"
                If AbrirDialogo.ShowDialog = DialogResult.OK Then
                    ' The parameter Arquivo is reused as the loop variable.
                    For Each Arquivo In AbrirDialogo.FileNames
                        Dim ext = Path.GetExtension(Arquivo)
                        Select Case ext.ToLower
                            Case ".wpl"
                                AbrirPlaylist(Arquivo)
                            Case ".mp3"
                                AbrirArquivoMP3(Arquivo)
                        End Select
                    Next
                    ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds one row for an MP3 file. The recent list is updated only when a row was added, so a
    ''' file with a duplicate title does not move to the front of the menu.
    ''' </summary>
    Private Sub AbrirArquivoMP3(ByVal Arquivo As String)
        Dim ID3Arquivo As ID3TagLibrary.MP3File = New ID3TagLibrary.MP3File(Arquivo)

        Dim TituloMusica As String = FuncoesMP3.TituloMusica(ID3Arquivo.Title, Path.GetFileNameWithoutExtension(Arquivo))
        Dim Artista As String = Funcoes.PrimeiraLetraMaiusculaTodas(ID3Arquivo.Artist)
        Dim Album As String = Funcoes.PrimeiraLetraMaiusculaTodas(ID3Arquivo.Album)
        Dim Comentario As String = ID3Arquivo.Comment

        If Not ExisteMusica(TituloMusica) Then
            With ListView1
                Dim Musica_Playlist As ListViewItem = New ListViewItem()
                Musica_Playlist.Text = TituloMusica
                Musica_Playlist.ImageIndex = 0
                Musica_Playlist.SubItems.Add(Artista)
                Musica_Playlist.SubItems.Add(Album)
                Musica_Playlist.SubItems.Add(Comentario)
                ' The full path in Tag is what selection, playback, saving and the icon marking
                ' all read.
                Musica_Playlist.Tag = Arquivo
                .Items.Add(Musica_Playlist)
                .AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            End With
            UpdateRecentFiles(Arquivo)
        End If
    End Sub
    Private Sub BtnAbrir_ButtonClick(sender As Object, e As EventArgs) Handles BtnAbrir.ButtonClick
        AbrirArquivo("")
    End Sub

    ''' <summary>
    ''' Case-insensitive linear scan over the row texts. Each add costs one pass, so loading n songs
    ''' does on the order of n² comparisons.
    ''' </summary>
    Private Function ExisteMusica(ByVal Musica As String) As Boolean
        Dim Resultado As Boolean = False

        For Each Item As ListViewItem In ListView1.Items
            With Item
                If .Text.ToLower = Musica.ToLower Then
                    Resultado = True
                    Exit For
                End If
            End With
        Next
        Return Resultado
    End Function

    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles BtnExcluir.Click
        ExcluirMusica()
    End Sub

    ''' <summary>
    ''' Clears the rows and the INI Playlist key. ArquivoPlaylist and the recent list keep their
    ''' values.
    ''' </summary>
    Private Sub BtnLimpar_Click(sender As Object, e As EventArgs) Handles BtnLimpar.Click
        ' Apagar as info
        ListView1.Items.Clear()
        LblNomePlaylist.Text = ""
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "Playlist", "")
    End Sub

    ''' <summary>
    ''' Writes a controls root element holding one control element per row whose file still exists.
    ''' The title, artist, album, year, genre and comment attributes come from re-reading each
    ''' file's tags, and the path goes in arquivo.
    ''' </summary>
    Private Sub SalvarPlaylist(ByVal Arquivo As String)
        Dim xArquivo As System.Xml.XmlWriterSettings
        Dim FilePls As System.Xml.XmlWriter

        Dim xmlPlaylist As New Xml.XmlWriterSettings
        xmlPlaylist.Indent = True
        xmlPlaylist.NewLineOnAttributes = False
        ' Passing False to UTF8Encoding writes the file without a byte-order mark.
        xmlPlaylist.Encoding = New UTF8Encoding(False)
        xArquivo = xmlPlaylist

        FilePls = System.Xml.XmlWriter.Create(Arquivo, xArquivo)
        Try

        FilePls.WriteStartDocument()
        FilePls.WriteStartElement("controls")

        Dim strMusica As String = ""
        Dim strAlbum As String = ""
        With ListView1
            For j As Integer = 0 To .Items.Count - 1
                ' Each row costs at least 10 ms, so 200 rows take at least 2 seconds. DoEvents
                ' keeps the form repainting and responding between rows.
                System.Threading.Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents() ' <- Enables Form(s) Responsiveness!

                ' Tags are read again from disk rather than from the row text, so the saved values
                ' reflect the file's current tags. The title falls back to the row text.
                Dim TagMusica As ID3TagLibrary.MP3File = New ID3TagLibrary.MP3File(CType(.Items(j).Tag, String))

                Dim TituloMusica As String = FuncoesMP3.TituloMusica(TagMusica.Title, .Items(j).Text)
                Dim Artista As String = Funcoes.PrimeiraLetraMaiusculaTodas(TagMusica.Artist)
                Dim Album As String = Funcoes.PrimeiraLetraMaiusculaTodas(TagMusica.Album)
                Dim Ano As String = TagMusica.Year
                Dim Genero As String = TagMusica.Genre
                Dim Comentarios As String = TagMusica.Comment
                Dim Arquivo2 As String = CType(.Items(j).Tag, String)

                If System.IO.File.Exists(Arquivo2) Then
                    FilePls.WriteStartElement("control")
                    FilePls.WriteAttributeString("musica", TituloMusica)
                    FilePls.WriteAttributeString("artista", Artista)
                    FilePls.WriteAttributeString("album", Album)
                    FilePls.WriteAttributeString("ano", Ano)
                    FilePls.WriteAttributeString("genero", Genero)
                    FilePls.WriteAttributeString("comentario", Comentarios)
                    FilePls.WriteAttributeString("arquivo", Arquivo2)
                    FilePls.WriteEndElement()
                End If
            Next
        End With

        FilePls.WriteEndDocument()
        ' Flush precedes the Close in the Finally block, so buffered output reaches the file.
        FilePls.Flush()
        Finally
        FilePls.Close()
        FilePls.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Saving needs at least one row; otherwise an information box is shown. After a save, the
    ''' label takes the value returned by CriarPlaylist, and the path is stored in ArquivoPlaylist,
    ''' the INI file and the recent list, so the next load reopens it.
    ''' </summary>
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        Try
            If ListView1.Items.Count > 0 Then
                SalvarDialogo.Title = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10001")
                SalvarDialogo.Filter = "Playlist|*.wpl"
                If SalvarDialogo.ShowDialog() = DialogResult.OK Then
                    'Salvar em arquivo XML
                    LblNomePlaylist.Text = CriarPlaylist.CriarArquivoPlaylist(SalvarDialogo.FileName, ListView1)
                    ArquivoPlaylist = SalvarDialogo.FileName
                    modINI.WriteIni(ArquivoIniMp3, "Configuração", "Playlist", ArquivoPlaylist)
                    UpdateRecentFiles(ArquivoPlaylist)
                End If
            Else
                MsgBox(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10017"), MsgBoxStyle.Information, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        AbrirMusica()
    End Sub

    ''' <summary>
    ''' Stops playback, then removes the host tab whose Tag text after '#' is mp3player. For
    ''' example, "x#mp3player" gives InStr 2, and Mid from 3 yields "mp3player". A Tag with no '#'
    ''' gives InStr 0, so the whole Tag is compared.
    ''' </summary>
    Private Sub FrmMp3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Wmp1.playState = WMPPlayState.wmppsStopped Then
            lPlay = False
        ElseIf Wmp1.playState = WMPPlayState.wmppsPlaying Then
            Wmp1.Ctlcontrols.stop()
            lPlay = False
        End If
        Try
            For i = 0 To FrmTelaInicial.ControleTab.TabPages.Count - 1
                Dim strInfoDados As String = CType(FrmTelaInicial.ControleTab.TabPages(i).Tag, String)
                Dim strForm As String = Mid(strInfoDados, InStr(strInfoDados, "#", vbTextCompare) + 1, Len(strInfoDados))
                If strForm = "mp3player" Then
                    FrmTelaInicial.ControleTab.TabPages.RemoveAt(i)
                    ' Ocultar painel de conexão, caso não tenha mais itens.
                    If FrmTelaInicial.ControleTab.TabPages.Count = 0 Then FrmTelaInicial.PainelConexoes.Visible = False
                    ' The loop bound was fixed before any removal, and RemoveAt shifts later tabs
                    ' down, so the loop must stop here to avoid indexing past the end.
                    Exit For
                End If
            Next

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
        End Try
    End Sub
    
    ''' <summary>
    ''' FocusedItem can be Nothing, for example when the selection is cleared. The resulting
    ''' exception is swallowed, and the labels keep their previous values.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            If ListView1.Items.Count > 0 Then
                Dim Musica As String = ListView1.Items(ListView1.FocusedItem.Index).Text
                ' Tag is an Object assigned to a String, relying on implicit conversion.
                Dim Arquivo As String = ListView1.Items(ListView1.FocusedItem.Index).Tag
                LblMusica.Text = Musica
                LblMusica.Tag = Arquivo
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' After the removal, the current playlist file is deleted if no rows remain, otherwise it is
    ''' rewritten as a .wpl play list (CriarPlaylist), the format AbrirPlaylist reads back.
    ''' </summary>
    Private Sub ExcluirMusica()
        ' The playlist file is touched only when ArquivoPlaylist exists on disk. Otherwise the
        ' removal affects only the rows on screen.
        If MsgBox(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10018"), MsgBoxStyle.Question + vbYesNo, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007")) = vbYes Then
            Try
                For Each Item As ListViewItem In ListView1.SelectedItems
                    ListView1.Items.Remove(Item)
                Next
                If File.Exists(ArquivoPlaylist) Then
                    If ListView1.Items.Count = 0 Then
                        LblNomePlaylist.Text = ""
                        File.Delete(ArquivoPlaylist)
                    Else
                        CriarPlaylist.CriarArquivoPlaylist(ArquivoPlaylist, ListView1)
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Enter plays the focused row, Ctrl+A selects every row, and Delete removes the selected rows
    ''' unless lPlay is True.
    ''' </summary>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            AbrirMusica()
        ElseIf e.Control And e.KeyCode = Keys.A Then
            For Each Item As ListViewItem In ListView1.Items
                Item.Selected = True
            Next
        ElseIf e.KeyCode = Keys.Delete Then
            If lPlay Then
                MsgBox(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10019"), MsgBoxStyle.Information, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
            Else
                ExcluirMusica()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shuffle and repeat are re-read from the INI on every press, so toggling them only affects
    ''' the player at the next press. When lPlay is False and the player is not paused, a new
    ''' player playlist is built from every row in list order. Otherwise the current play state is
    ''' toggled.
    ''' </summary>
    Private Sub TocarPlaylist()
        Try
            ' ReadIni defaults to False, and CType turns the stored "True" or "False" text back
            ' into a Boolean.
            lAleatorio = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "Aleatorio", False), Boolean)
            lLoop = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "Repetir", False), Boolean)
            ' Rebuilds the player playlist only from a genuine stop. A paused player with lPlay
            ' False falls through to the Else branch and resumes.
            If lPlay = False AndAlso Wmp1.playState <> WMPPlayState.wmppsPaused Then
                FuncoesMP3.LimparArquivoPlaylist()
                Dim wmploy As WMPLib.IWMPPlaylist
                wmploy = Wmp1.playlistCollection.newPlaylist("soundsToPlay")
                ' Emptied before filling so the player playlist holds exactly the current rows, in
                ' list order.
                wmploy.clear()
                For i As Integer = 0 To ListView1.Items.Count - 1
                    Dim TituloMusica As String = ListView1.Items(i).Text
                    Dim ArquivoMusica As String = ListView1.Items(i).Tag
                    wmploy.appendItem(Wmp1.newMedia(ArquivoMusica))
                Next
                Wmp1.currentPlaylist = wmploy
                Wmp1.stretchToFit = True
                ' Shuffle and repeat are applied as Windows Media Player settings modes named
                ' "shuffle" and "loop".
                Wmp1.settings.setMode("shuffle", lAleatorio)
                Wmp1.settings.setMode("Loop", lLoop)
                Wmp1.Ctlcontrols.play()
                lPlay = True
                BtnParar.Enabled = lPlay
                BtnPlay.Image = My.Resources.pausar20x20
                BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10014") ' Pausar
                ' In this file, PosicionarIconeLista receives 1 when playing, 2 when paused and 0
                ' when stopped, each for the row whose path is in LblMusica.Tag.
                FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 1, ListView1)
            Else
                ' Stopped and paused both resume playback the same way, and playing pauses. Any
                ' other player state changes nothing but the stop button.
                If Wmp1.playState = WMPPlayState.wmppsStopped Then
                    lPlay = True
                    BtnPlay.Image = My.Resources.pausar20x20
                    BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10014") 'Pausar
                    Wmp1.settings.setMode("shuffle", lAleatorio)
                    Wmp1.settings.setMode("Loop", lLoop)
                    Wmp1.Ctlcontrols.play()
                    FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 1, ListView1)
                ElseIf Wmp1.playState = WMPPlayState.wmppsPaused Then
                    lPlay = True
                    BtnPlay.Image = My.Resources.pausar20x20
                    BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10014") 'Pausar
                    Wmp1.settings.setMode("shuffle", lAleatorio)
                    Wmp1.settings.setMode("Loop", lLoop)
                    Wmp1.Ctlcontrols.play()
                    FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 1, ListView1)
                ElseIf Wmp1.playState = WMPPlayState.wmppsPlaying Then
                    lPlay = False
                    BtnPlay.Image = My.Resources.play20x20
                    BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10002") 'Play
                    Wmp1.Ctlcontrols.pause()
                    FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 2, ListView1)
                End If
                BtnParar.Enabled = lPlay
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnPlay_Click(sender As Object, e As EventArgs) Handles BtnPlay.Click
        TocarPlaylist()
    End Sub

    ''' <summary>
    ''' Acts only while playing. A paused player already has lPlay False, so the stop button is
    ''' disabled then.
    ''' </summary>
    Private Sub BtnParar_Click(sender As Object, e As EventArgs) Handles BtnParar.Click
        Try
            If Wmp1.playState = WMPPlayState.wmppsPlaying Then
                lPlay = False
                BtnPlay.Image = My.Resources.play20x20
                BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10002")
                Wmp1.Ctlcontrols.stop()
                BtnParar.Enabled = lPlay
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Plays just the focused row by setting Wmp1.URL. lPlay is not set here; the StatusChange
    ''' handler updates it when the player state changes. A missing focused item throws, and the
    ''' exception is swallowed.
    ''' </summary>
    Private Sub AbrirMusica()
        Try
            LblTocando.Visible = True
            LblMusica.Text = ListView1.Items(ListView1.FocusedItem.Index).Text
            LblMusica.Tag = ListView1.Items(ListView1.FocusedItem.Index).Tag
            Wmp1.URL = CType(LblMusica.Tag, String)
            LblTocando.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10013") & " " & LblMusica.Text
            BtnParar.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Only appends are handled. The loop overwrites LblMusica for each item, so it ends on the
    ''' last item's name; for example, with 3 items it shows item 2's name.
    ''' </summary>
    Private Sub Wmp1_CurrentPlaylistChange(sender As Object, e As AxWMPLib._WMPOCXEvents_CurrentPlaylistChangeEvent) Handles Wmp1.CurrentPlaylistChange
        Try
            Select Case e.change
                Case WMPPlaylistChangeEventType.wmplcMove

                Case WMPPlaylistChangeEventType.wmplcDelete

                Case WMPPlaylistChangeEventType.wmplcInsert

                Case WMPPlaylistChangeEventType.wmplcAppend
                    Dim intNumMusicas As Integer = Wmp1.currentPlaylist.count ' quantidade de musicas
                    Dim aryMusicas(intNumMusicas) As String ' indexando as musicas
                    For i As Integer = 0 To intNumMusicas - 1
                        LblMusica.Text = Wmp1.currentPlaylist.Item(i).name
                    Next
            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fires on every track change, including shuffle and repeat advances. Tags are read from the
    ''' media's source path, and the title falls back to the media name. Every row icon is cleared
    ''' before the row for that path is marked.
    ''' </summary>
    Private Sub Wmp1_CurrentItemChange(sender As Object, e As AxWMPLib._WMPOCXEvents_CurrentItemChangeEvent) Handles Wmp1.CurrentItemChange
        Try
            Dim atualID3Arquivo As ID3TagLibrary.MP3File = New ID3TagLibrary.MP3File(e.pdispMedia.sourceURL)

            Dim atualTituloMusica As String = FuncoesMP3.TituloMusica(atualID3Arquivo.Title, e.pdispMedia.name)
            LblTocando.Visible = True
            LblTocando.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10013") & " " & atualTituloMusica
            LblMusica.Text = atualTituloMusica
            ' Storing the source path here keeps later StatusChange and TocarPlaylist icon updates
            ' aimed at the track now playing.
            LblMusica.Tag = e.pdispMedia.sourceURL
            FuncoesMP3.LimparIconeLista(ListView1)
            FuncoesMP3.PosicionarIconeLista(e.pdispMedia.sourceURL, 1, ListView1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps lPlay, the play button and the labels in line with the real player state, which also
    ''' covers playback started by AbrirMusica or ending on its own. Other states keep lPlay but
    ''' still re-apply it to BtnParar and LblTocando.
    ''' </summary>
    Private Sub Wmp1_StatusChange(sender As Object, e As EventArgs) Handles Wmp1.StatusChange
        Try
            If Wmp1.playState = WMPLib.WMPPlayState.wmppsStopped Then
                FuncoesMP3.LimparIconeLista(ListView1)
                lPlay = False
                BtnPlay.Image = My.Resources.play20x20
                BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10002") ' Play
                FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 0, ListView1)
            ElseIf Wmp1.playState = WMPLib.WMPPlayState.wmppsPaused Then
                FuncoesMP3.LimparIconeLista(ListView1)
                lPlay = False
                BtnPlay.Image = My.Resources.play20x20
                BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10002")
                FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 2, ListView1)
            ElseIf Wmp1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                lPlay = True
                BtnPlay.Image = My.Resources.pausar20x20
                BtnPlay.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "tocador", "10014") 'Pausar
                FuncoesMP3.PosicionarIconeLista(LblMusica.Tag, 1, ListView1)
            End If
            BtnParar.Enabled = lPlay
            LblTocando.Visible = lPlay
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. Columns must exist before AbrirPlaylist adds rows and before VerAlbum,
    ''' VerArtista and VerComentario set widths by index. An exception from AbrirPlaylist is not
    ''' caught in this handler.
    ''' </summary>
    Private Sub FrmMp3_Load(sender As Object, e As EventArgs) Handles Me.Load
        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride
        TraduzirXML.TraduzirTextosFormulario(_IdiomaPadrao, "tocador", Me)
        TraduzirXML.TraduzirMenuToolStrip(_IdiomaPadrao, "tocador", Me, ToolStrip1)

        ' Traduzir Tabela
        TraduzirListview()

        lAleatorio = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "Aleatorio", False), Boolean)
        lLoop = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "Repetir", False), Boolean)
        BtnAleatorio.Checked = lAleatorio
        BtnLoop.Checked = lLoop

        ' Abrir playlist
        If File.Exists(ArquivoPlaylist) Then
            AbrirPlaylist(ArquivoPlaylist)
        End If
        LoadRecentFiles()

        AlbumToolStripMenuItem.Checked = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "VerAlbum", True), Boolean)
        ArtistaToolStripMenuItem.Checked = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "VerArtista", True), Boolean)
        ComentarioToolStripMenuItem.Checked = CType(modINI.ReadIni(ArquivoIniMp3, "Configuração", "VerComentario", True), Boolean)
        VerAlbum(AlbumToolStripMenuItem.Checked)
        VerArtista(ArtistaToolStripMenuItem.Checked)
        VerComentario(ComentarioToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' The new state is the inverse of the current Checked value and is stored as "True" or "False"
    ''' text. The player picks it up on the next TocarPlaylist call.
    ''' </summary>
    Private Sub BtnAleatorio_Click(sender As Object, e As EventArgs) Handles BtnAleatorio.Click
        If BtnAleatorio.Checked Then
            lAleatorio = False
        Else
            lAleatorio = True
        End If
        BtnAleatorio.Checked = lAleatorio
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "Aleatorio", CType(lAleatorio, String))
    End Sub

    Private Sub FrmMp3_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Every resize that is not a minimize forces the player height back to 45.
            Wmp1.Height = 45
        End If
    End Sub

    ''' <summary>
    ''' Re-syncs LblTocando visibility with the play state, so it is visible only while playing.
    ''' </summary>
    Private Sub ListView1_MouseLeave(sender As Object, e As EventArgs) Handles ListView1.MouseLeave
        Try
            If Wmp1.playState = WMPPlayState.wmppsStopped Then
                LblTocando.Visible = False
            ElseIf Wmp1.playState = WMPPlayState.wmppsPaused Then
                LblTocando.Visible = False
            ElseIf Wmp1.playState = WMPPlayState.wmppsPlaying Then
                LblTocando.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BtnLoop_Click(sender As Object, e As EventArgs) Handles BtnLoop.Click
        If BtnLoop.Checked Then
            lLoop = False
        Else
            lLoop = True
        End If
        BtnLoop.Checked = lLoop
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "Repetir", CType(lLoop, String))
    End Sub

    ''' <summary>
    ''' A click on any column header opens the column-visibility menu at the cursor; no sorting is
    ''' done.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        ContextMenuStrip1.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' When Inicio is True, Visualizar is applied directly, as at load. When it is False, the value
    ''' is inverted: passing True unchecks the item and sets width 0, and passing False checks it
    ''' and restores a fixed width of 200, not the previous width.
    ''' </summary>
    Private Sub VerAlbum(Visualizar As Boolean, Optional Inicio As Boolean = True)
        If Inicio Then
            If Visualizar Then
                AlbumToolStripMenuItem.Checked = True
                ListView1.Columns(2).Width = 200
            Else
                AlbumToolStripMenuItem.Checked = False
                ListView1.Columns(2).Width = 0
            End If
        Else
            If Visualizar Then
                AlbumToolStripMenuItem.Checked = False
                ListView1.Columns(2).Width = 0
            Else
                AlbumToolStripMenuItem.Checked = True
                ListView1.Columns(2).Width = 200
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as VerAlbum, for the artist column at index 1.
    ''' </summary>
    Private Sub VerArtista(Visualizar As Boolean, Optional Inicio As Boolean = True)
        If Inicio Then
            If Visualizar Then
                ArtistaToolStripMenuItem.Checked = True
                ListView1.Columns(1).Width = 200
            Else
                ArtistaToolStripMenuItem.Checked = False
                ListView1.Columns(1).Width = 0
            End If
        Else
            If Visualizar Then
                ArtistaToolStripMenuItem.Checked = False
                ListView1.Columns(1).Width = 0
            Else
                ArtistaToolStripMenuItem.Checked = True
                ListView1.Columns(1).Width = 200
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as VerAlbum, for the comment column at index 3.
    ''' </summary>
    Private Sub VerComentario(Visualizar As Boolean, Optional Inicio As Boolean = True)
        If Inicio Then
            If Visualizar Then
                ComentarioToolStripMenuItem.Checked = True
                ListView1.Columns(3).Width = 200
            Else
                ComentarioToolStripMenuItem.Checked = False
                ListView1.Columns(3).Width = 0
            End If
        Else
            If Visualizar Then
                ComentarioToolStripMenuItem.Checked = False
                ListView1.Columns(3).Width = 0
            Else
                ComentarioToolStripMenuItem.Checked = True
                ListView1.Columns(3).Width = 200
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checked is written after VerAlbum has updated it, so the INI file holds the state now shown.
    ''' Load reads it back with True as the default.
    ''' </summary>
    Private Sub AlbumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlbumToolStripMenuItem.Click
        VerAlbum(AlbumToolStripMenuItem.Checked, False)
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "VerAlbum", AlbumToolStripMenuItem.Checked)
    End Sub

    Private Sub ArtistaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ArtistaToolStripMenuItem.Click
        VerArtista(ArtistaToolStripMenuItem.Checked, False)
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "VerArtista", ArtistaToolStripMenuItem.Checked)
    End Sub

    Private Sub ComentarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComentarioToolStripMenuItem.Click
        VerComentario(ComentarioToolStripMenuItem.Checked, False)
        modINI.WriteIni(ArquivoIniMp3, "Configuração", "VerComentario", ComentarioToolStripMenuItem.Checked)
    End Sub

    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click
        ' Closing runs FrmMp3_FormClosing, which stops playback and removes the host tab.
        Me.Close()
    End Sub
End Class
