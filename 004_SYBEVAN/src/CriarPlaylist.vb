Imports System.IO
Imports System.Xml

''' <summary>
''' Writes the player's list as a Windows Media playlist (.wpl), the format FrmMp3.AbrirPlaylist
''' reads back: one "media" element with src for each row, the file name as title.
''' </summary>
Module CriarPlaylist

    ''' <summary>
    ''' Each row's Tag holds the full path of its file. Returns the text shown as the playlist
    ''' name, "Playlist " and the title, as AbrirPlaylist shows it.
    ''' </summary>
    Public Function CriarArquivoPlaylist(ByVal Arquivo As String, ByVal Lista As ListView) As String
        Dim Titulo As String = Path.GetFileNameWithoutExtension(Arquivo)
        Dim settings As New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True}
        Using xmlWrite As XmlWriter = XmlWriter.Create(Arquivo, settings)
            xmlWrite.WriteProcessingInstruction("wpl", "version=""1.0""")
            xmlWrite.WriteStartElement("smil")
            xmlWrite.WriteStartElement("head")
            xmlWrite.WriteElementString("title", Titulo)
            xmlWrite.WriteEndElement()
            xmlWrite.WriteStartElement("body")
            xmlWrite.WriteStartElement("seq")
            For Each item As ListViewItem In Lista.Items
                xmlWrite.WriteStartElement("media")
                xmlWrite.WriteAttributeString("src", item.Tag.ToString)
                xmlWrite.WriteEndElement()
            Next
            xmlWrite.WriteEndElement()
            xmlWrite.WriteEndElement()
            xmlWrite.WriteEndElement()
        End Using
        Return "Playlist " & Titulo
    End Function

End Module
