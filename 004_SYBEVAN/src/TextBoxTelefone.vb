Imports System.ComponentModel

''' <summary>
''' Telephone box. With TelefoneBrasil the digits are put in the Brazilian format when the box
''' loses the focus: (11) 3333-4444 or (11) 93333-4444.
''' </summary>
Public Class TextBoxTelefone
    Inherits TextBoxCampo

    ''' <summary>
    ''' Defaults to True, so a new box formats and checks Brazilian numbers unless this is turned
    ''' off.
    ''' </summary>
    Private _telefoneBrasil As Boolean = True

    <Category("Descrição do Texto"),
    Description("Formata o número no padrão brasileiro (DDD) NNNN-NNNN")>
    Public Property TelefoneBrasil() As Boolean
        Get
            Return _telefoneBrasil
        End Get
        Set(ByVal value As Boolean)
            _telefoneBrasil = value
        End Set
    End Property

    Private Function Digitos() As String
        Return New String(Text.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    Protected Overrides Sub FormatarTexto()
        ' With formatting off, the text is left exactly as typed.
        If Not _telefoneBrasil Then Exit Sub
        Dim d As String = Digitos()
        ' Only the digits count, e.g. "11 3333 4444" gives ten digits and becomes "(11)
        ' 3333-4444"; any other count leaves the text unchanged.
        If d.Length = 10 Then
            Text = "(" & d.Substring(0, 2) & ") " & d.Substring(2, 4) & "-" & d.Substring(6)
        ElseIf d.Length = 11 Then
            Text = "(" & d.Substring(0, 2) & ") " & d.Substring(2, 5) & "-" & d.Substring(7)
        End If
    End Sub

    Protected Overrides Function TextoValido() As Boolean
        ' Empty text or formatting off is always valid, so the box is never marked red then.
        If Text.Trim = "" OrElse Not _telefoneBrasil Then Return True
        Dim n As Integer = Digitos().Length
        ' Punctuation is ignored, so "(11) 93333-4444" counts as 11.
        Return n = 10 Or n = 11
    End Function

End Class
