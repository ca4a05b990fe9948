Option Compare Text

Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.Mail
Imports System.Security
Imports Microsoft.Win32

''' <summary>
''' Checks and generates license keys. The Validar methods first check the key's shape locally; they
''' and PermissaoSerialKeyComercial then clear the user's proxy auto-config setting, query
''' validarchave.php, and treat a reply of exactly "1" as success, writing any failure text into the
''' given label.
''' </summary>
Public Class CheckSerial

    Dim rnd As New Random
    ''' <summary>
    ''' Opened writable, and created if absent, when the object is constructed; the query methods
    ''' rewrite its ProxyEnable and AutoConfigURL values.
    ''' </summary>
    Dim Proxy As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
    ''' <summary>
    ''' Holds the auto-config URL read just before it is blanked; only an empty or missing value
    ''' lets a query go ahead.
    ''' </summary>
    Dim AutoConfigURL As String = ""

    ''' <summary>
    ''' Uppercases the text and appends the decimal ASCII code of each byte, putting a dash after
    ''' every five codes. For example, "ABCDEF" gives "6566676869-70". Non-ASCII characters become
    ''' 63.
    ''' </summary>
    Function CriarSerial(valor As String) As String
        Dim i As Integer = 0
        Dim vg As Integer = 0
        Dim nova As Byte() = Encoding.ASCII.GetBytes(valor.ToUpper)

        Dim retorno As String = ""

        For Each caractere As Byte In nova
            If vg = 5 Then
                retorno += "-"
                vg = 0
            End If

            ' Appending a Byte writes its decimal text, two or three digits per character.
            retorno &= caractere
            vg += 1
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Reverses CriarSerial by dropping dashes and turning each two-digit pair into a character:
    ''' "6566-4950" gives "AB12". This holds while every code has two digits, as uppercase letters
    ''' and digits (48 to 90) do.
    ''' </summary>
    Function VerificaSerial(valor As String)
        Dim limpar As String = valor.Replace("-", "")
        Dim temp As String = ""

        For i As Integer = 1 To limpar.Length Step 2
            ' The pair is converted to Integer implicitly, so a non-digit pair throws
            ' InvalidCastException.
            Dim codigo As Integer = Mid(limpar, i, 2)

            temp += Chr(codigo)
        Next

        Return temp
    End Function

    ''' <summary>
    ''' Asks the server whether this key and email may be released (action=liberacao), with no local
    ''' shape check. Any reply other than "1" puts a contact message with the release page link in
    ''' the label.
    ''' </summary>
    Public Function PermissaoSerialKeyComercial(SerialKey As String, Email As String, CampoAviso As Label) As Boolean
        ' Setting ProxyEnable to 1 and then 0 leaves the manual proxy off. The auto-config URL is
        ' then read and blanked, so a call that finds one shows the proxy message, and the next
        ' call reads the blank value and proceeds.
        Proxy.SetValue("ProxyEnable", 1)
        Proxy.SetValue("ProxyEnable", 0)
        ' A missing value comes back as Nothing, which equals "" in Visual Basic, so it passes the
        ' check.
        AutoConfigURL = Proxy.GetValue("AutoConfigURL")
        Proxy.SetValue("AutoConfigURL", "")

        If AutoConfigURL = "" Then
            CampoAviso.Text = ""

            Using Client As New Net.WebClient

                ' This setting is process-wide and affects every later request in the program.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                ' Errors from DownloadString are not caught here and reach the caller.
                Dim Resposta As String = Client.DownloadString(LinkSite & "/softwares/validarchave.php?action=liberacao&serial=" & Uri.EscapeDataString(SerialKey.ToUpper.Trim) & "&email=" & Uri.EscapeDataString(Email.ToLower.Trim))

                If Resposta = "1" Then
                    CampoAviso.Text = ""
                    Return True
                Else
                    CampoAviso.Text = "Já existe outra licença ativa, entre em contato conosco! Acesse " & LinkSite & "/softwares/liberacaoinstalacao.php" & "?idprograma=" & CodigoPrograma
                    Return False
                End If
            End Using
        Else
            CampoAviso.Text = "Proxy active, disable Proxy to active licence!"
            ' Exit Function returns the Boolean default, False.
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' A commercial key must fit the 39-character pattern, start with 17KT, end with P24O, and then
    ''' get "1" from the server for finalidade=comercial.
    ''' </summary>
    Function ValidarSerialKeyComercial(SerialKey As String, Email As String, CampoAviso As Label) As Boolean
        Dim ResultadoAnalise As Boolean = False   'Indica se o formato do Serial fornecido é valido para a string de verificação
        Dim CheckXNumeric As Boolean = False      'Indica se ja foi encontrado um X ou Numer na análise do Serial
        ' X marks a position that must not be numeric and 9 one that must be; dash positions are
        ' not checked.
        Dim StringSerial As String = "99XX-XX99-XX99-99XX-99XX-XXXX-99XX-X99X"

        ' A blank key returns False and leaves the label unchanged.
        If SerialKey.Trim = "" Then
        Else
            Dim i As Integer = 1

            For OrdemStringSerial = 0 To StringSerial.Length - 1
                Dim VerificaStringSerial As Char = StringSerial(OrdemStringSerial)
                ' Past the key's end Mid returns "", which IsNumeric rejects, so a short key fails
                ' at its first missing 9 position. Characters beyond the pattern are never
                ' checked.
                Dim SerialAnalisado As String = Mid(SerialKey.ToUpper.Trim, i, 1)

                If VerificaStringSerial = "X" Then               'Se for uma letra, verificar se existe apenas uma letra
                    If IsNumeric(SerialAnalisado) Then
                        ResultadoAnalise = False
                        Exit Function
                    Else
                        CheckXNumeric = True
                    End If
                ElseIf VerificaStringSerial = "9" Then           'Se for um numeral, verificar se existe apenas um numeral
                    If IsNumeric(SerialAnalisado) Then
                        CheckXNumeric = True
                    Else
                        ResultadoAnalise = False
                        Exit Function
                    End If
                ElseIf VerificaStringSerial = "-" Then           'Se for um traco, continuar verificando
                    CheckXNumeric = True
                End If

                i += 1
            Next

            ' The prefix and suffix match the pattern's ends, 99XX and X99X.
            If Mid(SerialKey.ToUpper.Trim, 1, 4) = "17KT" And Right(SerialKey.ToUpper.Trim, 4) = "P24O" Then
                Proxy.SetValue("ProxyEnable", 1)
                Proxy.SetValue("ProxyEnable", 0)
                AutoConfigURL = Proxy.GetValue("AutoConfigURL")
                Proxy.SetValue("AutoConfigURL", "")

                If AutoConfigURL = "" Then
                    CampoAviso.Text = ""

                    Dim ProgUrl As String = LinkSite & "/softwares/validarchave.php?action=request&serial=" & Uri.EscapeDataString(SerialKey.ToUpper.Trim) & "&email=" & Uri.EscapeDataString(Email.ToLower.Trim) & "&finalidade=comercial"
                    Dim ResultadoRequisicao As String = ""

                    Using Client As New Net.WebClient

                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                        ResultadoRequisicao = Client.DownloadString(ProgUrl)

                        If ResultadoRequisicao = "1" Then
                            CampoAviso.Text = ""
                            Return True
                        Else
                            CampoAviso.Text = "Licença inválida, tente novamente!"
                            Return False
                        End If
                    End Using
                Else
                    CampoAviso.Text = "Proxy active, disable Proxy to active licence!"
                    Return False
                End If

            Else
                CampoAviso.Text = "Licença inválida, tente novamente!"
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' A free-use key must fit the 29-character pattern that CriarNovoSerial produces, then get "1"
    ''' from the server for finalidade=gratuito. There is no prefix or suffix rule.
    ''' </summary>
    Function ValidarSerialKeyNaoComercial(SerialKey As String, Email As String, CampoAviso As Label) As Boolean
        Dim ResultadoAnalise As Boolean = False   'Indica se o formato do Serial fornecido é valido para a string de verificação
        Dim CheckXNumeric As Boolean = False      'Indica se ja foi encontrado um X ou Numer na análise do Serial
        Dim StringSerial As String = "XX99-XX99-99XX-99XX-XXXX-99XX"

        If SerialKey.Trim = "" Then
        Else
            Dim i As Integer = 1

            For OrdemStringSerial = 0 To StringSerial.Length - 1
                Dim VerificaStringSerial As Char = StringSerial(OrdemStringSerial)
                Dim SerialAnalisado As String = Mid(SerialKey.ToUpper.Trim, i, 1)

                If VerificaStringSerial = "X" Then               'Se for uma letra, verificar se existe apenas uma letra
                    If IsNumeric(SerialAnalisado) Then
                        ResultadoAnalise = False
                        Exit Function
                    Else
                        CheckXNumeric = True
                    End If
                ElseIf VerificaStringSerial = "9" Then           'Se for um numeral, verificar se existe apenas um numeral
                    If IsNumeric(SerialAnalisado) Then
                        CheckXNumeric = True
                    Else
                        ResultadoAnalise = False
                        Exit Function
                    End If
                ElseIf VerificaStringSerial = "-" Then           'Se for um traco, continuar verificando
                    CheckXNumeric = True
                End If

                i += 1
            Next

            ' The first pattern position is an X, so any key that finishes the loop has already
            ' set this flag.
            If CheckXNumeric = True Then
                Proxy.SetValue("ProxyEnable", 1)
                Proxy.SetValue("ProxyEnable", 0)
                AutoConfigURL = Proxy.GetValue("AutoConfigURL")
                Proxy.SetValue("AutoConfigURL", "")

                If AutoConfigURL = "" Then
                    CampoAviso.Text = ""

                    Using Client As New Net.WebClient

                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                        Dim Resposta As String = Client.DownloadString(LinkSite & "/softwares/validarchave.php?action=request&serial=" & Uri.EscapeDataString(SerialKey.ToUpper.Trim) & "&email=" & Uri.EscapeDataString(Email.ToLower.Trim) & "&finalidade=gratuito")

                        If Resposta = "1" Then
                            CampoAviso.Text = ""
                            Return True
                        Else
                            CampoAviso.Text = "Licença inválida, tente novamente!"
                            Return False
                        End If
                    End Using
                Else
                    CampoAviso.Text = "Proxy active, disable Proxy to active licence!"
                    Return False
                End If
            Else
                CampoAviso.Text = "Licença inválida, tente novamente!"
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds a random key in the free-use pattern. Random.Next excludes its upper bound, so
    ''' letters run A to Y and digits 0 to 8, giving keys such as "KQ37-BD05-42XR-18MP-TJWA-63HC".
    ''' </summary>
    Function CriarNovoSerial() As String
        Dim StringSerial As String = "XX99-XX99-99XX-99XX-XXXX-99XX"
        Dim SerialKey As String = ""

        For OrdemStringSerial = 0 To StringSerial.Length - 1

            Dim VerificaStringSerial As Char = StringSerial(OrdemStringSerial)

            If VerificaStringSerial = "X" Then               'Se for uma letra, converte em uma letra
                SerialKey &= Chr(rnd.Next(65, 90))
            ElseIf VerificaStringSerial = "9" Then           'Se for um numeral, converte em um numeral
                SerialKey &= rnd.Next(0, 9)
            ElseIf VerificaStringSerial = "-" Then           'Se for um traco, converte em um traço
                SerialKey &= "-"
            End If

        Next

        Return SerialKey
    End Function

    ''' <summary>
    ''' Sends form-encoded text by HTTP/1.0 POST, with keep-alive off and an infinite timeout (-1),
    ''' and reads the reply as UTF-8. On any exception it returns the message and stack trace in
    ''' place of a reply.
    ''' </summary>
    Private Function DoPost(ByVal TheURL As String, ByVal postdata As String) As String
        Dim resposta As String = ""

        Try

            Dim uri As New Uri(TheURL)
            Dim httpReq As HttpWebRequest = HttpWebRequest.Create(uri)
            Dim thepostdata As String = postdata
            httpReq.KeepAlive = False
            httpReq.ProtocolVersion = HttpVersion.Version10
            httpReq.Timeout = -1
            httpReq.Method = "POST"
            httpReq.ContentType = "application/x-www-form-urlencoded"
            ' The character count equals the byte count because ASCII encoding writes one byte per
            ' character.
            httpReq.ContentLength = thepostdata.Length
            httpReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.0; .NET CLR 1.1.4322)"
            Dim requestStream As IO.Stream = httpReq.GetRequestStream()
            Dim buffer As Byte() = Encoding.ASCII.GetBytes(thepostdata)
            requestStream.Write(buffer, 0, buffer.Length)

            requestStream.Close()
            Dim httpRes As HttpWebResponse = httpReq.GetResponse()
            Dim responseStream As IO.Stream = httpRes.GetResponseStream()
            Dim responseReader As New IO.StreamReader(responseStream, Encoding.UTF8)
            resposta = responseReader.ReadToEnd
        Catch ex As Exception
            resposta = ex.Message & ControlChars.NewLine & ex.StackTrace
        End Try

        Return resposta
    End Function

End Class
