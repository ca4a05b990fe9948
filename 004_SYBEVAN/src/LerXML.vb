' Reads one stored value from the controls XML layout. It returns the text attribute of the first
' control under /controls/Chave whose name matches Nome, ignoring case. It returns an empty string
' if the file is missing or nothing matches. On an error it also returns empty, after the error is
' logged and shown to the user.
Option Compare Text

Imports System.IO
Imports System.Xml

Module LerXML
    Public Function LerLinhaArquiovoXML(ArquivoXML As String, Chave As String, Nome As String) As String
        Dim Temp As String = ""
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As XmlDocument = New XmlDocument()
                doc.Load(ArquivoXML)
                ' Chave is joined straight into the XPath, so it must be a plain element name such
                ' as a category written by the property form.
                Dim nodes As XmlNodeList = doc.SelectNodes(Convert.ToString("/controls/") & Chave & "/control")
                For Each item As XmlNode In nodes
                    If item.Attributes("name").Value.ToLower = Nome.ToLower Then
                        Temp = item.Attributes("text").Value
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Logerrors(ex)
                Temp = ""
                TelaAviso(_OcorreuErro, _OcorreuErro + vbNewLine + ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        Return Temp
    End Function
End Module
