Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Checks of the addresses typed in the device forms and of the web addresses the program opens.
''' </summary>
Module Validar

    ''' <summary>
    ''' An IPv4 address in dotted form, four numbers from 0 to 255: "192.168.0.10".
    ''' </summary>
    Public Function IsValidIP(ByVal IP As String) As Boolean
        If IP Is Nothing Then Return False
        Dim partes() As String = IP.Trim.Split("."c)
        If partes.Length <> 4 Then Return False
        For Each parte As String In partes
            If Not Regex.IsMatch(parte, "^\d{1,3}$") Then Return False
            If CInt(parte) > 255 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' An absolute http or https address.
    ''' </summary>
    Public Function isValidUrl(ByVal url As String) As Boolean
        Dim endereco As Uri = Nothing
        Return Uri.TryCreate(url, UriKind.Absolute, endereco) AndAlso
            (endereco.Scheme = Uri.UriSchemeHttp Or endereco.Scheme = Uri.UriSchemeHttps)
    End Function

    ''' <summary>
    ''' A device address: text starting with a digit must be an IPv4 address, other text a host
    ''' name (letters, digits, "-", "_" and "."). Sets the validation icon and the error label; on
    ''' an invalid address the focus goes back to the box.
    ''' </summary>
    Public Function ValidarEndereco(ByVal Endereco As String, ByVal Caixa As Control, ByVal Icone As PictureBox, ByVal Erro As Label) As Boolean
        Dim valido As Boolean
        If Endereco = "" Then
            valido = False
        ElseIf IsNumeric(Mid(Endereco, 1, 1)) Then
            valido = IsValidIP(Endereco)
        Else
            valido = Regex.IsMatch(Endereco, "^[A-Za-z0-9_\-]+(\.[A-Za-z0-9_\-]+)*$")
        End If

        If valido Then
            Icone.Image = My.Resources.confirmar24x24
            Erro.Text = ""
        Else
            Icone.Image = My.Resources.erro
            Erro.Text = "(" & Idiomas._EnderecoInvalido & ")"
            Caixa.Focus()
        End If
        Return valido
    End Function

End Module
