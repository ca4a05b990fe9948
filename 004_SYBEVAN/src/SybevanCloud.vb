Option Compare Text
Imports System.Net
''' <summary>
''' Client for the account web service. Each method builds a GET query from arguments passed through
''' Funcoes.EncodeBase64 and changes the current user's Internet Settings registry key. It then
''' contacts the server only when no proxy auto-config URL is set.
''' </summary>
Public Class SybevanCloud
    ''' <summary>
    ''' Every method appends its own query string to this endpoint. The host part is taken from
    ''' bancodedados.LinkSite when the instance is created.
    ''' </summary>
    Private ReadOnly EnderecoWeb As String = bancodedados.LinkSite & "/softwares/usuarios/webservice.php"
    ''' <summary>
    ''' CreateSubKey opens the key writable, creating it if absent, which the SetValue calls below
    ''' need. All methods of the instance share this one key.
    ''' </summary>
    Private Proxy As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Internet Settings")
    Private AutoConfigURL As String = ""
    Public Function Quota(SerialKey As String, Email As String, Senha As String) As String()
        Try
            SerialKey = Funcoes.EncodeBase64(SerialKey)
            Email = Funcoes.EncodeBase64(Email)
            Senha = Funcoes.EncodeBase64(Senha)
            ' ProxyEnable is written as 1 and then 0, so the net effect is that the proxy is left
            ' disabled.
            Proxy.SetValue("ProxyEnable", 1)
            Proxy.SetValue("ProxyEnable", 0)
            ' CStr of a missing value yields Nothing, which compares equal to "" in VB, so an
            ' absent AutoConfigURL counts as empty. The value is saved before it is cleared so it
            ' can be tested below.
            AutoConfigURL = CStr(Proxy.GetValue("AutoConfigURL"))
            Proxy.SetValue("AutoConfigURL", "")
            ' When an auto-config URL was present, no request is made and the same empty result as
            ' a failure is returned.
            If AutoConfigURL = "" Then
                Using wc As New WebClient()
                    ' This setting is process-wide and is applied before each download so that TLS
                    ' 1.0 to 1.2 are allowed.
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
                    Dim queryString As String = "?a=ZXNwYWNv&k="
                    Dim resposta As String = wc.DownloadString(EnderecoWeb & queryString & SerialKey & "&e=" & Email & "&s=" & Senha)
                    ' The reply is pipe-delimited, and the server decides how many elements this
                    ' array has.
                    Dim split = resposta.Split("|"c)
                    Return split
                End Using
            Else
                Return {"", "", ""}
            End If
        Catch ex As Exception
            ' Any failure collapses to three empty strings, which callers cannot tell apart from
            ' the proxy case.
            Return {"", "", ""}
        End Try
    End Function
    Public Function QuotaFolder(Pasta As String, Email As String, Senha As String) As String()
        Try
            Pasta = Funcoes.EncodeBase64(Pasta)
            Email = Funcoes.EncodeBase64(Email)
            Senha = Funcoes.EncodeBase64(Senha)
            Proxy.SetValue("ProxyEnable", 1)
            Proxy.SetValue("ProxyEnable", 0)
            AutoConfigURL = CStr(Proxy.GetValue("AutoConfigURL"))
            Proxy.SetValue("AutoConfigURL", "")
            If AutoConfigURL = "" Then
                Using wc As New WebClient()
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
                    Dim queryString As String = "?a=ZXNwYWNvX3Bhc3RhX2F0dWFs&k="
                    Dim resposta As String = wc.DownloadString(EnderecoWeb & queryString & Pasta & "&e=" & Email & "&s=" & Senha)
                    Dim split = resposta.Split("|"c)
                    Return split
                End Using
            Else
                ' The empty result here has two elements, where Quota and QuotaGrafico return
                ' three.
                Return {"", ""}
            End If
        Catch ex As Exception
            Return {"", ""}
        End Try
    End Function
    Public Function QuotaGrafico(SerialKey As String, Email As String, Senha As String) As String()
        Try
            SerialKey = Funcoes.EncodeBase64(SerialKey)
            Email = Funcoes.EncodeBase64(Email)
            Senha = Funcoes.EncodeBase64(Senha)
            Proxy.SetValue("ProxyEnable", 1)
            Proxy.SetValue("ProxyEnable", 0)
            AutoConfigURL = CStr(Proxy.GetValue("AutoConfigURL"))
            Proxy.SetValue("AutoConfigURL", "")
            If AutoConfigURL = "" Then
                Using wc As New WebClient()
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
                    Dim queryString As String = "?a=ZXNwYWNv&k="
                    ' The request is the same as in Quota, plus an extra t parameter.
                    Dim teste = "&t=Ynl0ZXM="
                    Dim resposta As String = wc.DownloadString(EnderecoWeb & queryString & SerialKey & "&e=" & Email & "&s=" & Senha & teste)
                    Dim split = resposta.Split("|"c)
                    Return split
                End Using
            Else
                Return {"", "", ""}
            End If
        Catch ex As Exception
            Return {"", "", ""}
        End Try
    End Function
    Public Function ValidaEspacoDisponivel(Pasta As String, Email As String, Senha As String, Tamanho As Long) As String
        Try
            ' This default result is overwritten when the reply mentions true or false.
            ValidaEspacoDisponivel = "False"
            Pasta = Funcoes.EncodeBase64(Pasta)
            Email = Funcoes.EncodeBase64(Email)
            Senha = Funcoes.EncodeBase64(Senha)
            Proxy.SetValue("ProxyEnable", 1)
            Proxy.SetValue("ProxyEnable", 0)
            AutoConfigURL = CStr(Proxy.GetValue("AutoConfigURL"))
            Proxy.SetValue("AutoConfigURL", "")
            If AutoConfigURL = "" Then
                Using wc As New WebClient()
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
                    Dim queryString As String = "?a=Y2hlY2FyX2VzcGFjb19kaXNwb25pdmVs&k="
                    Dim resposta As String = wc.DownloadString(EnderecoWeb & queryString & Pasta & "&e=" & Email & "&s=" & Senha & "&ea=" & Tamanho)
                    ' Matching is case-insensitive and "true" is tested first, so a reply
                    ' containing both words gives "True". A reply with neither word returns
                    ' "Error" from inside the Using block.
                    If resposta.ToLower.Contains("true") Then
                        ValidaEspacoDisponivel = "True"
                    ElseIf resposta.ToLower.Contains("false") Then
                        ValidaEspacoDisponivel = "False"
                    Else
                        Return "Error"
                    End If
                End Using
                ' Writes back the saved URL. This is reached only after a true or false reply,
                ' because every other path returns earlier.
                Proxy.SetValue("AutoConfigURL", AutoConfigURL)
            Else
                Return "Error"
            End If
        Catch ex As Exception
            ' Callers receive the exception text itself, so any result other than "True", "False"
            ' or "Error" means an exception occurred.
            Return ex.Message
        End Try
    End Function
End Class
