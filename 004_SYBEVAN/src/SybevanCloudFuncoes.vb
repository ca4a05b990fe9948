Imports System.Net
''' <summary>
''' Helpers that talk to the file service over HTTP: a multipart file upload and a check for whether
''' a name exists in a folder.
''' </summary>
Module SybevanCloudFuncoes
    '############################################################################################################################################################
    Public WebLinkSecure As String = My.Settings.WebLinkSecure
    ''' <summary>
    ''' These three fields are read from My.Settings once, when the module is first used. Later
    ''' changes to the settings do not update them.
    ''' </summary>
    Public WebLinkDownload As String = My.Settings.WebLinkDownload
    Public WebLinkUsuarios As String = My.Settings.WebLinkUsuarios
    '############################################################################################################################################################
    Sub HttpUploadFile(uri As String, filePath As String, fileParameterName As String, contentType As String, Mensagem As ToolStripStatusLabel, ToolStripProgressBar1 As ToolStripProgressBar)
        ' FileInfo.Length throws if the file does not exist, so a missing file fails before any
        ' request is created.
        Dim nFile = New System.IO.FileInfo(filePath)
        Dim nFileSize As Long = nFile.Length

        ' The boundary is the current tick count in hex, which makes it unlikely to appear inside
        ' the file content.
        Dim boundary As String = "---------------------------" + DateTime.Now.Ticks.ToString("x")

        Dim newLine As String = System.Environment.NewLine
        ' Each delimiter is a newline, two dashes, the boundary and another newline.
        Dim boundaryBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(newLine + "--" + boundary + newLine)

        Dim request As HttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)
        request.ContentType = "multipart/form-data; boundary=" + boundary
        request.Method = "POST"
        request.KeepAlive = True

        Using requestStream As System.IO.Stream = request.GetRequestStream()
            Dim formDataTemplate As String = "Content-Disposition: form-data; name=""{0}""{1}{1}{2}"

            requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)

            Dim headerTemplate As String = "Content-Disposition: form-data; name=""{0}""; filename=""{1}""{2}Content-Type: {3};"
            ' The part header names the form field and uses the full local filePath as the
            ' filename. The Content-Length and Expect lines go inside the part header rather than
            ' the HTTP headers, and a blank line ends the header.
            Dim header As String = String.Format(headerTemplate, fileParameterName, filePath, newLine, contentType)
            header += vbCrLf & "Content-Length: " & nFileSize.ToString & vbCrLf
            header += "Expect: 100-continue" & vbCrLf & vbCrLf

            Dim headerBytes = System.Text.Encoding.UTF8.GetBytes(header)
            requestStream.Write(headerBytes, 0, headerBytes.Length)

            Using fileStream As New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read)
                ' VB array bounds are inclusive, so this buffer holds 4097 bytes. A 10000-byte
                ' file is sent in reads of 4097, 4097 and 1806 bytes, and the fourth read returns
                ' 0 and ends the loop.
                Dim buffer(4096) As Byte
                Dim bytesRead As Int32 = fileStream.Read(buffer, 0, buffer.Length)
                While (bytesRead > 0)
                    requestStream.Write(buffer, 0, bytesRead)
                    bytesRead = fileStream.Read(buffer, 0, buffer.Length)
                End While
            End Using

            ' The closing delimiter adds two dashes after the boundary to mark the end of the
            ' multipart body.
            Dim trailer As Byte() = System.Text.Encoding.ASCII.GetBytes(newLine + "--" + boundary + "--" + newLine)
            requestStream.Write(trailer, 0, trailer.Length)
            requestStream.Close()
        End Using


        Dim response As WebResponse = Nothing
        Try
            ' The body has been fully written and the stream closed before GetResponse sends the
            ' request.
            response = request.GetResponse()

            Using responseStream As System.IO.Stream = response.GetResponseStream()
                Using responseStreamReader As New System.IO.StreamReader(responseStream)
                    Dim responseText As String = responseStreamReader.ReadToEnd()
                    ' The server reply is only written to the debug output, and the caller
                    ' receives nothing.
                    System.Diagnostics.Debug.Print(responseText)
                End Using
            End Using
        Catch ex As WebException
            ' For HTTP error statuses the error body is logged, then Throw rethrows the original
            ' WebException with its stack intact.
            response = ex.Response

            If response IsNot Nothing Then
                Using reader As New System.IO.StreamReader(response.GetResponseStream())
                    Dim responseText As String = reader.ReadToEnd()
                    System.Diagnostics.Debug.Write(responseText)
                End Using

                response.Close()
            End If
            Throw
        Finally
            request = Nothing
        End Try
    End Sub
    '############################################################################################################################################################
    Public Function VerificarSeExisteNomeSybevan(Nome As String, Pasta As String) As Boolean
        VerificarSeExisteNomeSybevan = False
        Dim queryString As String = "a=ZXhpc3RlX2FycXVpdm9fZm9sZGVy"
        Dim Chave = "&k=" & Funcoes.EncodeBase64(Pasta)
        Dim Arquivo = "&x=" & Funcoes.EncodeBase64(Nome)

        ' queryString starts with "a=" and no separator, so WebLinkSecure must already end with
        ' the query separator.
        Dim link As String = WebLinkSecure & queryString & Chave & Arquivo
        Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(link)
        ' GetResponse throws a WebException for error statuses, and this method does not catch it,
        ' so it reaches the caller.
        Dim response As System.Net.HttpWebResponse = request.GetResponse()
        If response.StatusCode = HttpStatusCode.OK Then
            Dim receiveStream As IO.Stream = response.GetResponseStream
            Dim readStream As IO.StreamReader = New IO.StreamReader(receiveStream)
            Dim Resultado As String = readStream.ReadToEnd
            VerificarSeExisteNomeSybevan = True
            ' Only this test decides the result, and the reply must contain lowercase "true". A
            ' non-OK status keeps the False set at the start.
            If Resultado.Contains("true") Then VerificarSeExisteNomeSybevan = True Else VerificarSeExisteNomeSybevan = False
        End If
        response.Close()
        request = Nothing
    End Function
End Module
