Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' Text box for an e-mail address, a web address or an FTP address, chosen by Tipo. A text that
''' does not fit the chosen kind turns red when the box loses the focus.
''' </summary>
Public Class TextBoxEmailUrl
    Inherits TextBoxCampo

    Public Enum TipoObjeto
        None
        Email
        Url
        Ftp
    End Enum

    Private _tipo As TipoObjeto = TipoObjeto.None

    <Category("Descrição do Texto"),
    Description("Tipo de endereço aceito pelo campo")>
    Public Property Tipo() As TipoObjeto
        Get
            Return _tipo
        End Get
        Set(ByVal value As TipoObjeto)
            _tipo = value
        End Set
    End Property

    Protected Overrides Function TextoValido() As Boolean
        Dim texto As String = Text.Trim
        If texto = "" Then Return True
        Select Case _tipo
            Case TipoObjeto.Email
                Return Regex.IsMatch(texto, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
            Case TipoObjeto.Url
                Return Regex.IsMatch(texto, "^(https?://)?[\w\-]+(\.[\w\-]+)*(:\d+)?(/\S*)?$", RegexOptions.IgnoreCase)
            Case TipoObjeto.Ftp
                Return Regex.IsMatch(texto, "^(ftp://)?[\w\-]+(\.[\w\-]+)*(:\d+)?(/\S*)?$", RegexOptions.IgnoreCase)
            Case Else
                Return True
        End Select
    End Function

End Class
