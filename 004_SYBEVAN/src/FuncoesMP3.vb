' Supports an MP3 player with shared state, metadata formatting and list updates. Module fields
' hold flags and paths, and the playlist path is read from mp3.ini when the module is first used.
' The formatting functions turn title, duration, year and ID3v1 genre number values into display
' text. LimparArquivoPlaylist deletes generated playlist files. The ListView helpers find an item
' whose Tag holds a track path and change its icon or second column. Option Compare Text makes
' every string "=" here case-insensitive.
Option Compare Text
Imports System.IO
Imports WMPLib
Module FuncoesMP3
    Public PinMP3 As Boolean = False
    Public ControleMP3 As Boolean = False

    Public ArquivoIniMp3 As String = Application.StartupPath & "\mp3.ini"
    ''' <summary>
    ''' Module field initializers run in declaration order, so ArquivoIniMp3 must stay above this
    ''' line or ReadIni would get an empty path; an empty default is passed for a missing key.
    ''' </summary>
    Public ArquivoPlaylist As String = ReadIni(ArquivoIniMp3, "Configuração", "Playlist", "")
    ''' <summary>
    ''' The trailing backslash is kept so the folder can be passed as is to Directory.Exists and
    ''' Directory.GetFiles.
    ''' </summary>
    Public PastaUsuarioMusica As String = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic) & "\Playlists\"

    Public lAleatorio As Boolean = False
    Public lLoop As Boolean = False

    ''' <summary>
    ''' Prefers the tag title and falls back to the file name. In VB a Nothing string equals "", so
    ''' a missing tag title also falls back. If the capitalizing helper throws, the result is an
    ''' empty string.
    ''' </summary>
    Function TituloMusica(ByVal TituloMp3 As String, ByVal TituloArquivo As String) As String
        Dim RetornoNome As String
        Try
            If TituloMp3 = "" Then
                RetornoNome = PrimeiraLetraMaiusculaTodas(TituloArquivo)
            Else
                RetornoNome = PrimeiraLetraMaiusculaTodas(TituloMp3)
            End If
        Catch ex As Exception
            RetornoNome = ""
        End Try
        Return RetornoNome
    End Function
    ''' <summary>
    ''' Builds a zero-padded hh:mm:ss string, so 65 seconds gives "00:01:05". TimeSpan.Hours is only
    ''' the 0 to 23 hour part, so a span of 1 day 2 hours shows "02" and the days are not shown.
    ''' </summary>
    Function DuracaoMP3(ByVal Duracao As TimeSpan) As String
        Return String.Format("{0}:{1}:{2}", Duracao.Hours.ToString.PadLeft(2, CChar("0")),
                             Duracao.Minutes.ToString.PadLeft(2, CChar("0")),
                             Duracao.Seconds.ToString.PadLeft(2, CChar("0")))
    End Function
    Function AnoMP3(ByVal Ano As String) As String
        If IsNothing(Ano) = True OrElse Ano.Trim = "" Then
            Return ""
        End If
        Dim AnoNumero As Integer
        ' A plain integer after trimming is returned in normalized form, so " 1999 " gives "1999".
        If Integer.TryParse(Ano.Trim, AnoNumero) Then
            Return AnoNumero.ToString
        End If
        ' Ano must convert to a date or CType throws, since nothing here catches it. Nothing or
        ' an empty string returns an empty string above, and a bare year number returns as is.
        Dim Yearz As DateTime = CType(Ano, DateTime)
        ' The year part of the parsed date, so "2001-05-03" gives 2001, which is returned as text.
        ' The date is parsed with the current culture's rules.
        Return Year(CType(Ano, DateTime))
    End Function
    Function GeneroMP3(ByVal Numero As String) As String
        Dim RetornoGenero As String = ""
        ' An empty or Nothing number becomes "255", which maps to "None" below. IIf evaluates both
        ' branches, which is harmless here because both are constants or the argument.
        Numero = IIf(Numero = "", "255", Numero)
        ' Each entry is a one-pair dictionary keyed by the decimal ID3v1 genre number as text,
        ' from 0 to 79 plus 255. The lookup below scans the list in order.
        Dim lista As New List(Of Dictionary(Of String, String))() From
       {
        New Dictionary(Of String, String) From {{"0", "Blues"}},
        New Dictionary(Of String, String) From {{"1", "ClassicRock"}},
        New Dictionary(Of String, String) From {{"2", "Country"}},
        New Dictionary(Of String, String) From {{"3", "Dance"}},
        New Dictionary(Of String, String) From {{"4", "Disco"}},
        New Dictionary(Of String, String) From {{"5", "Funk"}},
        New Dictionary(Of String, String) From {{"6", "Grunge"}},
        New Dictionary(Of String, String) From {{"7", "HipHop"}},
        New Dictionary(Of String, String) From {{"8", "Jazz"}},
        New Dictionary(Of String, String) From {{"9", "Metal"}},
        New Dictionary(Of String, String) From {{"10", "NewAge"}},
        New Dictionary(Of String, String) From {{"11", "Oldies"}},
        New Dictionary(Of String, String) From {{"12", "Other"}},
        New Dictionary(Of String, String) From {{"13", "Pop"}},
        New Dictionary(Of String, String) From {{"14", "RnB"}},
        New Dictionary(Of String, String) From {{"15", "Rap"}},
        New Dictionary(Of String, String) From {{"16", "Reggae"}},
        New Dictionary(Of String, String) From {{"17", "Rock"}},
        New Dictionary(Of String, String) From {{"18", "Techno"}},
        New Dictionary(Of String, String) From {{"19", "Industrial"}},
        New Dictionary(Of String, String) From {{"20", "Alternative"}},
        New Dictionary(Of String, String) From {{"21", "Ska"}},
        New Dictionary(Of String, String) From {{"22", "DeathMetal"}},
        New Dictionary(Of String, String) From {{"23", "Pranks"}},
        New Dictionary(Of String, String) From {{"24", "Soundtrack"}},
        New Dictionary(Of String, String) From {{"25", "EuroTechno"}},
        New Dictionary(Of String, String) From {{"26", "Ambient"}},
        New Dictionary(Of String, String) From {{"27", "TripHop"}},
        New Dictionary(Of String, String) From {{"28", "Vocal"}},
        New Dictionary(Of String, String) From {{"29", "JazzFunk"}},
        New Dictionary(Of String, String) From {{"30", "Fusion"}},
        New Dictionary(Of String, String) From {{"31", "Trance"}},
        New Dictionary(Of String, String) From {{"32", "Classical"}},
        New Dictionary(Of String, String) From {{"33", "Instrumental"}},
        New Dictionary(Of String, String) From {{"34", "Acid"}},
        New Dictionary(Of String, String) From {{"35", "House"}},
        New Dictionary(Of String, String) From {{"36", "Game"}},
        New Dictionary(Of String, String) From {{"37", "SoundClip"}},
        New Dictionary(Of String, String) From {{"38", "Gospel"}},
        New Dictionary(Of String, String) From {{"39", "Noise"}},
        New Dictionary(Of String, String) From {{"40", "AlternRock"}},
        New Dictionary(Of String, String) From {{"41", "Bass"}},
        New Dictionary(Of String, String) From {{"42", "Soul"}},
        New Dictionary(Of String, String) From {{"43", "Punk"}},
        New Dictionary(Of String, String) From {{"44", "Space"}},
        New Dictionary(Of String, String) From {{"45", "Meditative"}},
        New Dictionary(Of String, String) From {{"46", "InstrumentalPop"}},
        New Dictionary(Of String, String) From {{"47", "InstrumentalRock"}},
        New Dictionary(Of String, String) From {{"48", "Ethnic"}},
        New Dictionary(Of String, String) From {{"49", "Gothic"}},
        New Dictionary(Of String, String) From {{"50", "Darkwave"}},
        New Dictionary(Of String, String) From {{"51", "TechnoIndustrial"}},
        New Dictionary(Of String, String) From {{"52", "Electronic"}},
        New Dictionary(Of String, String) From {{"53", "PopFolk"}},
        New Dictionary(Of String, String) From {{"54", "Eurodance"}},
        New Dictionary(Of String, String) From {{"55", "Dream"}},
        New Dictionary(Of String, String) From {{"56", "SouthernRock"}},
        New Dictionary(Of String, String) From {{"57", "Comedy"}},
        New Dictionary(Of String, String) From {{"58", "Cult"}},
        New Dictionary(Of String, String) From {{"59", "Gangsta"}},
        New Dictionary(Of String, String) From {{"60", "Top40"}},
        New Dictionary(Of String, String) From {{"61", "ChristianRap"}},
        New Dictionary(Of String, String) From {{"62", "PopFunk"}},
        New Dictionary(Of String, String) From {{"63", "Jungle"}},
        New Dictionary(Of String, String) From {{"64", "NativeAmerican"}},
        New Dictionary(Of String, String) From {{"65", "Cabaret"}},
        New Dictionary(Of String, String) From {{"66", "NewWave"}},
        New Dictionary(Of String, String) From {{"67", "Psychadelic"}},
        New Dictionary(Of String, String) From {{"68", "Rave"}},
        New Dictionary(Of String, String) From {{"69", "Showtunes"}},
        New Dictionary(Of String, String) From {{"70", "Trailer"}},
        New Dictionary(Of String, String) From {{"71", "LoFi"}},
        New Dictionary(Of String, String) From {{"72", "Tribal"}},
        New Dictionary(Of String, String) From {{"73", "AcidPunk"}},
        New Dictionary(Of String, String) From {{"74", "AcidJazz"}},
        New Dictionary(Of String, String) From {{"75", "Polka"}},
        New Dictionary(Of String, String) From {{"76", "Retro"}},
        New Dictionary(Of String, String) From {{"77", "Musical"}},
        New Dictionary(Of String, String) From {{"78", "RocknRoll"}},
        New Dictionary(Of String, String) From {{"79", "HardRock"}},
        New Dictionary(Of String, String) From {{"255", "None"}}
}
        For Each dic As Dictionary(Of String, String) In lista
            ' Matches only the exact decimal text, so forms such as "017" or "(17)" find nothing
            ' and the function returns an empty string.
            If dic.Keys.ElementAtOrDefault(0) = Numero Then
                RetornoGenero = dic.Values.ElementAtOrDefault(0)
                Exit For
            End If
        Next
        Return RetornoGenero
    End Function
    Sub LimparArquivoPlaylist()
        ' The empty Then branch makes the sub do nothing when the playlists folder is missing.
        If Not Directory.Exists(PastaUsuarioMusica) Then
        Else
            ' Only files named like soundsToPlay*.wpl are deleted. They are deleted permanently,
            ' not sent to the recycle bin, and a dialog appears only on error. Each file's
            ' existence is checked again just before its delete.
            For Each fic As String In Directory.GetFiles(PastaUsuarioMusica, "soundsToPlay*.wpl")
                If System.IO.File.Exists(fic) = True Then
                    My.Computer.FileSystem.DeleteFile(fic, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sets every item's icon to image index 0 and clears its second column. Each item must have at
    ''' least two subitems, or SubItems(1) throws.
    ''' </summary>
    Sub LimparIconeLista(ByVal Lista As ListView)
        For Each player As ListViewItem In Lista.Items
            Lista.Items(player.Index).ImageIndex = 0
            Lista.Items(player.Index).SubItems(1).Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Compares the lowercased Tag of each item with the lowercased path and sets the icon on the
    ''' first match only. Every item checked before the match needs a non-Nothing Tag, or ToString
    ''' throws. A Nothing path changes nothing.
    ''' </summary>
    Sub PosicionarIconeLista(ByVal musica As String, ByVal icone As Integer, ByVal Lista As ListView)
        If Not IsNothing(musica) Then
            For Each player As ListViewItem In Lista.Items
                If player.Tag.ToString.ToLower = musica.ToLower Then
                    Lista.Items(player.Index).ImageIndex = icone
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Uses the same first-match lookup by Tag as PosicionarIconeLista and writes the given
    ''' duration text into the second column. A value from DuracaoMP3 is one example of that text.
    ''' </summary>
    Sub PosicionarDuracaoLista(ByVal Musica As String, ByVal Duracao As String, ByVal Lista As ListView)
        If Not IsNothing(Musica) Then
            For Each player As ListViewItem In Lista.Items
                If player.Tag.ToString.ToLower = Musica.ToLower Then
                    Lista.Items(player.Index).SubItems(1).Text = Duracao
                    Exit For
                End If
            Next
        End If
    End Sub
End Module
