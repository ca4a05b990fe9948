' Runs the embedded Windows Media Player on the main form: it plays a play list that it loads into
' ListBox1 from an XML file named in the mp3 INI, handles play, pause, stop, previous, next and
' volume, and keeps the mini-control window (FrmMiniControle) showing the same images, enabled
' states and tooltips. The shared state is lPlay (the buttons show "playing"), lContinue (the next
' Play resumes the current WMP play list instead of rebuilding it) and BtnPlayerMp3.Tag (path of
' the current track, used to find its row in the mini-control list). The player's
' CurrentItemChange and StatusChange events resync the interface after any change the player makes
' by itself. The connection-tab context menu handlers at the end parse a Tag string of the form
' "five characters + table#code" to open edit dialogs, reconnect devices or close tabs. Option
' Compare Text makes the =, InStr and Mid-based string comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Threading
Imports SYBEVAN.Popup
Imports ID3TagLibrary
Imports MetroSuite
Imports System.Data.SqlClient
Imports SYBEVAN.Funcoes
Imports SYBEVAN.controleAlertas

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Raised when the player moves to another track, whether by play list advance, shuffle or a
    ''' direct URL change. It reads the ID3 tags of the new source to build a localized "now
    ''' playing" caption, then marks the new row in the mini-control list.
    ''' </summary>
    Private Sub WMP1_CurrentItemChange(sender As Object, e As AxWMPLib._WMPOCXEvents_CurrentItemChangeEvent) Handles WMP1.CurrentItemChange
        Try
            Dim mp3 = New MP3File(e.pdispMedia.sourceURL)
            Dim Musica As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10013") & " " & FuncoesMP3.TituloMusica(mp3.Title, e.pdispMedia.name)
            Dim Artista As String = PrimeiraLetraMaiusculaTodas(mp3.Artist)
            Dim Album As String = PrimeiraLetraMaiusculaTodas(mp3.Album)
            Dim Descricao As String = mp3.Comment
            FrmMiniControle.LblMusica.Text = Musica
            ' ShowMusica also stores the path in BtnPlayerMp3.Tag, which StatusChange, the
            ' duration timer and the mini-control later use to locate this track's row.
            ShowMusica(Musica, e.pdispMedia.sourceURL)
            ' Icons are cleared first so that only the new track's row carries icon index 1
            ' (playing) after the next call.
            FuncoesMP3.LimparIconeLista(FrmMiniControle.ListView1)

            FuncoesMP3.PosicionarIconeLista(e.pdispMedia.sourceURL, 1, FrmMiniControle.ListView1)

            ' The duration timer starts here so the position column updates even when the track
            ' changed without a button press.
            Me.TimerMP3Duracao.Enabled = True
            Me.Text = Me.NotifyIcon1.Text
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Maps the player's state to the button images and the row icon: stopped gives icon 0, paused
    ''' gives 2 and playing gives 1. Other states, such as buffering or transitioning, match no
    ''' branch, so images stay as they were while the stop buttons and timer follow the current
    ''' lPlay.
    ''' </summary>
    Private Sub WMP1_StatusChange(sender As Object, e As EventArgs) Handles WMP1.StatusChange
        Try
            If WMP1.playState = WMPLib.WMPPlayState.wmppsStopped Then
                FuncoesMP3.LimparIconeLista(FrmMiniControle.ListView1)
                lPlay = False
                Me.BtnPlay.Image = My.Resources.Resources.play20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlayerMp3.Image = My.Resources.Resources.playlist20x20
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FuncoesMP3.PosicionarIconeLista(Me.BtnPlayerMp3.Tag, 0, FrmMiniControle.ListView1)

            ElseIf WMP1.playState = WMPLib.WMPPlayState.wmppsPaused Then
                FuncoesMP3.LimparIconeLista(FrmMiniControle.ListView1)
                lPlay = False

                Me.BtnPlay.Image = My.Resources.Resources.play20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlayerMp3.Image = My.Resources.Resources.playlist20x20
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FuncoesMP3.PosicionarIconeLista(Me.BtnPlayerMp3.Tag, 2, FrmMiniControle.ListView1)

            ElseIf WMP1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                lPlay = True

                Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FuncoesMP3.PosicionarIconeLista(Me.BtnPlayerMp3.Tag, 1, FrmMiniControle.ListView1)

            End If
            ' Stop is offered only while playing, and the duration timer runs only then, on both
            ' the main form and the mini-control.
            Me.BtnParar.Enabled = lPlay
            Me.BtnPararMp3.Enabled = Me.BtnParar.Enabled
            FrmMiniControle.BtnParar.Enabled = lPlay


            Me.TimerMP3Duracao.Enabled = lPlay

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' If a tab named "mp3player" already exists it is just selected. Otherwise playback is stopped
    ''' and the tab is opened through the device-connection routine.
    ''' </summary>
    Private Sub BtnMp3Player_Click(sender As Object, e As EventArgs) Handles BtnMp3Player.Click
        Dim lExiste As Boolean
        Try
            lExiste = False
            For Each tab As TabPage In Me.ControleTab.TabPages
                If tab.Name = "mp3player" Then
                    Me.ControleTab.SelectedTab = tab
                    lExiste = True
                    Exit For
                End If
            Next

            If lExiste = False Then
                ' PerformClick runs BtnParar_Click, which only acts when the player is in the
                ' playing state.
                Me.BtnParar.PerformClick()
                dispositivos.ConectarDispositivo("mp3player", "mp3player", False, 0, False, False)

            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            ' Unlike the other handlers here, a failure is shown to the user in a popup as well as
            ' logged.
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only while playing; a paused player is left paused. lContinue is not touched, so the
    ''' next Play keeps the current WMP play list if it was set by a previous pause.
    ''' </summary>
    Private Sub BtnParar_Click(sender As Object, e As EventArgs) Handles BtnParar.Click
        Try
            If WMP1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                lPlay = False
                Me.BtnPlay.Image = My.Resources.Resources.play20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlayerMp3.Image = My.Resources.Resources.playlist20x20
                WMP1.Ctlcontrols.stop()
                Me.BtnParar.Enabled = lPlay
                Me.BtnPararMp3.Enabled = lPlay
                ' The tray icon text goes back to the program name once nothing is playing.
                Me.NotifyIcon1.Text = Idiomas._NomeDoPrograma
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FrmMiniControle.BtnParar.Enabled = lPlay

                Me.TimerMP3Duracao.Enabled = lPlay

            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Play and pause share this button. When lPlay is False, playback starts, rebuilding the WMP
    ''' play list unless lContinue is set. When lPlay is True, the player's real state decides:
    ''' stopped restarts, paused resumes, and playing pauses.
    ''' </summary>
    Private Sub BtnPlay_Click(sender As Object, e As EventArgs) Handles BtnPlay.Click
        Try
            ' Shuffle and repeat are re-read from the INI on every press, defaulting to False, so
            ' a changed setting applies the next time the list is built.
            FuncoesMP3.lAleatorio = ReadIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Aleatorio", False)
            FuncoesMP3.lLoop = ReadIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Repetir", False)

            If lPlay = False Then
                If lContinue = False Then
                    CarregarPlaylist()
                    FuncoesMP3.LimparArquivoPlaylist()

                    ' A named WMP play list is created and emptied so it holds only the files
                    ' loaded below.
                    Dim pListToPlay As WMPLib.IWMPPlaylist = WMP1.playlistCollection.newPlaylist("soundsToPlay2")
                    pListToPlay.clear()

                    For i = 0 To ListBox1.Items.Count - 1
                        Dim source As String = ListBox1.Items(i)
                        ' Paths whose files no longer exist are skipped, so the WMP list can be
                        ' shorter than ListBox1.
                        If IO.File.Exists(source) Then
                            pListToPlay.appendItem(WMP1.newMedia(source))
                        End If
                    Next i

                    ' With no playable file the handler returns before touching any button, so
                    ' lPlay stays False and the interface still shows "stopped".
                    If pListToPlay.count = 0 Then
                        Exit Sub
                    End If


                    ' Configure the windows media player
                    WMP1.currentPlaylist = pListToPlay
                    WMP1.stretchToFit = True

                    ' The WMP "Shuffle" and "Loop" modes take the INI flags read above.
                    WMP1.settings.setMode("Shuffle", FuncoesMP3.lAleatorio)
                    WMP1.settings.setMode("Loop", FuncoesMP3.lLoop)


                End If

                WMP1.Ctlcontrols.play()
                lPlay = True

                Me.BtnParar.Enabled = lPlay
                Me.BtnPararMp3.Enabled = Me.BtnParar.Enabled
                Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10014")
                Me.BtnPlayMp3.Text = Me.BtnPlay.Text

                Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FrmMiniControle.BtnParar.Enabled = lPlay

            Else
                ' lPlay says playing but the player stopped by itself: playback restarts and
                ' lContinue is cleared, so the next play from a clean state rebuilds the list.
                If WMP1.playState = WMPLib.WMPPlayState.wmppsStopped Then
                    lPlay = True
                    lContinue = False
                    Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                    Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                    Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10014")
                    Me.BtnPlayMp3.Text = Me.BtnPlay.Text
                    Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                    FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image

                    WMP1.Ctlcontrols.play()

                    ' The URL of the resumed media becomes the current-track key used for the list
                    ' icon and duration.
                    Me.BtnPlayerMp3.Tag = WMP1.URL
                ElseIf WMP1.playState = WMPLib.WMPPlayState.wmppsPaused Then
                    lPlay = True
                    lContinue = True
                    Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                    Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                    Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10014")
                    Me.BtnPlayMp3.Text = Me.BtnPlay.Text
                    Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                    FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image

                    WMP1.Ctlcontrols.play()
                    Me.BtnPlayerMp3.Tag = WMP1.URL

                ElseIf WMP1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                    ' Pausing sets lContinue, so the next press goes through the lPlay = False
                    ' path, skips the rebuild and resumes the same WMP play list.
                    lPlay = False
                    lContinue = True
                    Me.BtnPlay.Image = My.Resources.Resources.play20x20
                    Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                    Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10022")
                    Me.BtnPlayMp3.Text = Me.BtnPlay.Text
                    Me.BtnPlayerMp3.Image = My.Resources.Resources.playlist20x20
                    FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image

                    WMP1.Ctlcontrols.pause()
                End If
            End If

            ' Shared by all branches: the stop buttons and the duration timer follow the final
            ' lPlay value.
            Me.BtnParar.Enabled = lPlay
            Me.BtnPararMp3.Enabled = lPlay
            FrmMiniControle.BtnParar.Enabled = lPlay

            Me.TimerMP3Duracao.Enabled = lPlay

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills ListBox1 with the existing files of the play list that the mp3 tab keeps in mp3.ini;
    ''' Previous and Next are offered while it holds any.
    ''' </summary>
    Private Sub CarregarPlaylist()
        ' The INI key "Playlist" holds the path of the XML play list file; if that file does not
        ' exist the list stays empty.
        Dim Arquivo As String = ReadIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Playlist", "")
        ListBox1.Items.Clear()
        If IO.File.Exists(Arquivo) Then
            ' Takes the src attribute of every "media" element and keeps only paths of existing
            ' files. An element without src yields Nothing, which File.Exists rejects. For
            ' example, three media entries with one deleted file leave two items.
            ListBox1.Items.AddRange(XDocument.Load(Arquivo).Descendants("media").Select(Function(m) CStr(m.Attribute("src"))).Where(AddressOf IO.File.Exists).ToArray())
        End If
        ' Previous and Next are both disabled and hidden when the list is empty, and both shown
        ' otherwise.
        BtnAnterior.Enabled = ListBox1.Items.Count > 0
        BtnProximo.Enabled = BtnAnterior.Enabled
        BtnAnterior.Visible = BtnAnterior.Enabled
        BtnProximo.Visible = BtnAnterior.Enabled
    End Sub

    ''' <summary>
    ''' Moves one row up and plays it. Nothing happens at the first row or with no selection (index
    ''' -1). For example, a selection at index 3 plays index 2.
    ''' </summary>
    Private Sub BtnAnterior_Click(sender As Object, e As EventArgs) Handles BtnAnterior.Click
        If ListBox1.Items.Count = 0 Then Exit Sub
        Try
            If ListBox1.SelectedIndex > 0 Then
                lPlay = True
                Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10014")
                Me.BtnPlayMp3.Text = Me.BtnPlay.Text
                Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FrmMiniControle.ToolTip1.SetToolTip(FrmMiniControle.BtnPlay, Me.BtnPlay.Text)
                ListBox1.SelectedIndex = ListBox1.SelectedIndex - 1
                ' The file is loaded directly through WMP1.URL instead of stepping within the WMP
                ' play list, so ListBox1's selection is what decides the track.
                WMP1.URL = ListBox1.SelectedItem.ToString()
                WMP1.Ctlcontrols.play()

                Me.BtnPlayerMp3.Tag = WMP1.URL
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row down and plays it. With no selection the first row is selected first, so the
    ''' first press plays index 1. At the last row nothing plays; with 5 items and index 4 the press
    ''' does nothing.
    ''' </summary>
    Private Sub BtnProximo_Click(sender As Object, e As EventArgs) Handles BtnProximo.Click
        If ListBox1.Items.Count = 0 Then Exit Sub
        Try
            If ListBox1.SelectedIndex < 0 Then ListBox1.SelectedIndex = 0
            If ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then

                lPlay = True
                Me.BtnPlay.Image = My.Resources.Resources.pausar20x20
                Me.BtnPlayMp3.Image = Me.BtnPlay.Image
                Me.BtnPlay.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10014")
                Me.BtnPlayMp3.Text = Me.BtnPlay.Text
                Me.BtnPlayerMp3.Image = My.Resources.Resources.sound
                FrmMiniControle.BtnPlay.Image = Me.BtnPlay.Image
                FrmMiniControle.ToolTip1.SetToolTip(FrmMiniControle.BtnPlay, Me.BtnPlay.Text)

                ListBox1.SelectedIndex = ListBox1.SelectedIndex + 1
                ' As with Previous, the track is loaded by URL from the ListBox selection.
                WMP1.URL = ListBox1.SelectedItem.ToString()
                WMP1.Ctlcontrols.play()

                Me.BtnPlayerMp3.Tag = WMP1.URL

            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' BtnPlayerMp3b, BtnPlayMp3 and BtnPararMp3 only forward to the main buttons, so each action's
    ''' logic lives in one handler.
    ''' </summary>
    Private Sub BtnPlayerMp3b_Click(sender As Object, e As EventArgs) Handles BtnPlayerMp3b.Click
        Me.BtnMp3Player.PerformClick()
    End Sub

    Private Sub BtnPlayMp3_Click(sender As Object, e As EventArgs) Handles BtnPlayMp3.Click
        Me.BtnPlay.PerformClick()
    End Sub

    Private Sub BtnPararMp3_Click(sender As Object, e As EventArgs) Handles BtnPararMp3.Click
        Me.BtnParar.PerformClick()
    End Sub

    ''' <summary>
    ''' A left click opens the play list menu at the mouse position, converted to btnMenu's client
    ''' coordinates. Hiding it first lets a repeated click reposition the menu instead of leaving it
    ''' where it was.
    ''' </summary>
    Private Sub BtnPlayerMp3_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnPlayerMp3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.MenuPlayList.Hide()
            Dim xy As Point = btnMenu.PointToClient(New Point(MousePosition.X, MousePosition.Y))
            Me.MenuPlayList.Show(btnMenu, xy)
        End If


    End Sub

    ''' <summary>
    ''' Volume steps by 1 within the player's 0 to 100 range. This button stops at 0.
    ''' </summary>
    Private Sub BtnVolumeMin_Click(sender As Object, e As EventArgs) Handles BtnVolumeMin.Click
        If WMP1.settings.volume > 0 Then
            WMP1.settings.volume -= 1
        End If
    End Sub

    Private Sub BtnVolumeMax_Click(sender As Object, e As EventArgs) Handles BtnVolumeMax.Click
        ' Raising stops at 100, so the volume never leaves the 0 to 100 range.
        If WMP1.settings.volume >= 0 And WMP1.settings.volume < 100 Then
            WMP1.settings.volume += 1
        End If
    End Sub

    ''' <summary>
    ''' Opens the mini-control window once. FuncoesMP3.ControleMP3 is set at the end, and while it
    ''' is True this handler adds no more rows, so the list is not filled twice.
    ''' </summary>
    Private Sub ControleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControleToolStripMenuItem.Click
        If FuncoesMP3.ControleMP3 = False Then
            Dim NomeMusica As String = ""
            ' With no current media the caption stays empty. Otherwise the current source becomes
            ' the tracked path so its row can be marked below.
            If Not IsNothing(WMP1.currentMedia) Then
                Dim mp3 = New MP3File(WMP1.currentMedia.sourceURL)
                Me.BtnPlayerMp3.Tag = WMP1.currentMedia.sourceURL
                NomeMusica = "Tocando " & FuncoesMP3.TituloMusica(mp3.Title, WMP1.currentMedia.name)
            End If

            ' One row is added for each ListBox1 entry whose file exists. The title comes from the
            ' ID3 tag, or from the file name without extension. Each row starts with icon 0, its
            ' Tag holds the path, and an empty subitem gives it a second column.
            For i = 0 To ListBox1.Items.Count - 1
                Dim source As String = ListBox1.Items(i)
                If IO.File.Exists(source) Then
                    Dim mp3File = New MP3File(source)
                    Dim Musica As String = FuncoesMP3.TituloMusica(mp3File.Title, Path.GetFileNameWithoutExtension(source))

                    Dim objList As New ListViewItem With {
                        .Text = Musica,
                        .ImageIndex = 0
                    }
                    objList.Tag = source

                    objList.SubItems.Add("")
                    FrmMiniControle.ListView1.Items.Add(objList)
                    FrmMiniControle.ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)


                End If

            Next i
            ' Column widths are fitted to the content inside the loop, then finally to the header
            ' size.
            FrmMiniControle.ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

            ' Marks the currently tracked track with the playing icon 1.
            FuncoesMP3.PosicionarIconeLista(Me.BtnPlayerMp3.Tag, 1, FrmMiniControle.ListView1)
            With FrmMiniControle
                .LblMusica.Text = NomeMusica
                ' The mini-control copies the volume, images, enabled states and button texts, so
                ' it opens in step with the main form.
                .BtnVolume.Value = WMP1.settings.volume
                .BtnPlay.Image = Me.BtnPlay.Image
                .BtnPlay.Enabled = Me.BtnPlay.Enabled
                .BtnParar.Enabled = Me.BtnParar.Enabled
                .BtnAnterior.Enabled = Me.BtnAnterior.Enabled
                .BtnProximo.Enabled = Me.BtnProximo.Enabled

                'CRIAÇÃO DE TOOTIPS
                .ToolTip1.SetToolTip(.BtnPlay, Me.BtnPlay.Text)
                .ToolTip1.SetToolTip(.BtnParar, Me.BtnParar.Text)
                .ToolTip1.SetToolTip(.BtnAnterior, Me.BtnAnterior.Text)
                .ToolTip1.SetToolTip(.BtnProximo, Me.BtnProximo.Text)
                .ToolTip1.SetToolTip(.BtnLoop, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "tocador", "10024"))

                ' The window is kept above other windows at a fixed height of 94 and owned by this
                ' form.
                .TopMost = True
                .Height = 94
                .Show(Me)
            End With

            FuncoesMP3.ControleMP3 = True
        End If

    End Sub
    ''' <summary>
    ''' Shows the track caption on BtnPlayerMp3 and starts TimerMP3, whose first tick blanks the
    ''' caption again, so the text appears only for one timer interval.
    ''' </summary>
    Private Sub ShowMusica(ByRef Detalhes As String, Arquivo As String)
        Me.BtnPlayerMp3.Text = Detalhes
        Me.BtnPlayerMp3.Tag = Arquivo
        Me.TimerMP3.Enabled = True
    End Sub

    Private Sub TimerMP3_Tick(sender As Object, e As EventArgs) Handles TimerMP3.Tick
        ' The timer disables itself, so it fires once per ShowMusica call.
        Me.TimerMP3.Enabled = False
        Me.BtnPlayerMp3.Text = " "
    End Sub


    Private Sub TimerMP3Duracao_Tick(sender As Object, e As EventArgs) Handles TimerMP3Duracao.Tick
        ' On each tick, the player's current position text is passed along with the tracked path
        ' to update that track's row in the mini-control list.
        FuncoesMP3.PosicionarDuracaoLista(Me.BtnPlayerMp3.Tag, WMP1.Ctlcontrols.currentPositionString, FrmMiniControle.ListView1)
    End Sub

    ''' <summary>
    ''' The menu Tag is read as five leading characters, then the table name, then "#", then the
    ''' numeric code. For "ABCDEimpressoras#12", InStr finds "#" at 17, Mid(Tag, 6, 11) gives
    ''' "impressoras" and the code is 12.
    ''' </summary>
    Private Sub MenuAbaConexaoPropriedade_Click(sender As Object, e As EventArgs) Handles MenuAbaConexaoPropriedade.Click
        Dim Tag As String = MenuAbaConexaoPropriedade.Tag
        Dim Tabela As String = Mid(Tag, 6, InStr(Tag, "#") - 6)
        Dim CodTabela As Integer = Mid(Tag, InStr(Tag, "#") + 1, Len(Tag))
        Dim lReconectar As Boolean
        lReconectar = False

        ' Each known table opens its edit dialog in "alterar" mode with save and delete disabled
        ' and the code in lblCodigo. Timer1 is enabled before the modal ShowDialog, so it ticks
        ' while the dialog is open. An unknown table does nothing.
        If Tabela.ToLower = "impressoras" Then
            With New FrmImpressoras
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = CodTabela

                .Timer1.Enabled = True
                .ShowDialog()
            End With


        ElseIf Tabela.ToLower = "dispositivos" Then

            With New FrmDispositivos
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = CodTabela

                .Timer1.Enabled = True
                .ShowDialog()
            End With

        ElseIf Tabela.ToLower = "computadores" Then
            With New FrmComputadores
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = CodTabela

                .Timer1.Enabled = True
                .ShowDialog()
            End With
        Else

        End If
    End Sub

    ''' <summary>
    ''' Tag layout is five characters, then table#device#ssl. For "ABCDEdispositivos#PC01#true" this
    ''' gives table "dispositivos", device "PC01", Ssl True and key "dispositivos#PC01". Only the
    ''' text "true", in any case, sets Ssl.
    ''' </summary>
    Private Sub MenuAbaConexaoReconectar_Click(sender As Object, e As EventArgs) Handles MenuAbaConexaoReconectar.Click
        Dim Tag As String = MenuAbaConexaoReconectar.Tag
        Dim Tabela As String = Mid(Tag, 6, InStr(Tag, "#") - 6)
        Dim CodSSL As String = Mid(Tag, InStr(Tag, "#") + 1, Len(Tag))
        Dim NomeDispositivo As String = Mid(CodSSL, 1, InStr(CodSSL, "#") - 1)
        Dim Chave As String = Tabela & "#" & NomeDispositivo
        Dim Local As String = Mid(CodSSL, InStr(CodSSL, "#") + 1, Len(CodSSL))
        Dim Ssl As Boolean = IIf(Local.ToLower = "true", True, False)
        Dim lReconectar As Boolean
        lReconectar = False

        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), SYBEVAN.Idiomas._DesejaReconectar, True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK Then

            ' After confirmation, the first tab whose Tag matches the upper-cased key is removed;
            ' at most one tab goes.
            For i = 0 To ControleTab.TabPages.Count - 1
                If Chave.ToUpper = Me.ControleTab.TabPages.Item(i).Tag Then
                    Me.ControleTab.TabPages.RemoveAt(i)
                    Exit For
                End If
            Next i

            ' lReconectar is never changed here, so the device is reconnected after confirmation
            ' whether or not a matching tab was found.
            If lReconectar = False Then
                dispositivos.ConectarDispositivo(NomeDispositivo, Chave, False, 0, Ssl, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Tag layout as the Properties item. The code goes through Integer, so a code of
    ''' "007" becomes 7 in the key that is compared.
    ''' </summary>
    Private Sub MenuAbaConexaoFechar_Click(sender As Object, e As EventArgs) Handles MenuAbaConexaoFechar.Click
        Dim Tag As String = MenuAbaConexaoFechar.Tag
        Dim Tabela As String = Mid(Tag, 6, InStr(Tag, "#") - 6)
        Dim CodTabela As Integer = Mid(Tag, InStr(Tag, "#") + 1, Len(Tag))
        Dim lReconectar As Boolean
        lReconectar = False

        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._FecharEstaJanela & " " & Me.ControleTab.SelectedTab.Text & " ?", True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK Then
            Dim segundaChave As String
            Dim TagTab As String
            TagTab = Me.ControleTab.SelectedTab.Tag
            For i = 0 To ControleTab.TabPages.Count - 1
                segundaChave = Tabela & "#" & CodTabela
                ' The test is whether the menu's table#code key contains the selected tab's Tag,
                ' compared in upper case. The test does not use the loop index, so on a match it
                ' succeeds on the first pass and the loop exits.
                If segundaChave.ToUpper.Contains(TagTab.ToUpper) Then
                    dispositivos.RemoverTab(Me.ControleTab, segundaChave)
                    ' TimerVerificaTabs starts after each removal, and the connections panel is
                    ' hidden once no tab remains.
                    Me.TimerVerificaTabs.Enabled = True
                    If Me.ControleTab.TabCount = 0 Then
                        Me.PainelConexoes.Visible = False
                    End If
                    Exit For
                End If
            Next i

        End If
    End Sub

End Class
