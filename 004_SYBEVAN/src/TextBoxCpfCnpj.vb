''' <summary>
''' CPF or CNPJ box: 11 digits are formatted as a CPF (000.000.000-00), 14 as a CNPJ
''' (00.000.000/0000-00) when the box loses the focus; the check digits are verified.
''' </summary>
Public Class TextBoxCpfCnpj
    Inherits TextBoxCampo

    Private Function Digitos() As String
        Return New String(Text.Where(Function(c) Char.IsDigit(c)).ToArray())
    End Function

    Protected Overrides Sub FormatarTexto()
        Dim d As String = Digitos()
        If d.Length = 11 Then
            Text = d.Substring(0, 3) & "." & d.Substring(3, 3) & "." & d.Substring(6, 3) & "-" & d.Substring(9)
        ElseIf d.Length = 14 Then
            Text = d.Substring(0, 2) & "." & d.Substring(2, 3) & "." & d.Substring(5, 3) & "/" & d.Substring(8, 4) & "-" & d.Substring(12)
        End If
    End Sub

    ''' <summary>
    ''' Modulo 11 check digit over the first digits of d with the given weights.
    ''' </summary>
    Private Shared Function DigitoVerificador(d As String, pesos As Integer()) As Integer
        Dim soma As Integer = 0
        For i As Integer = 0 To pesos.Length - 1
            soma += Val(d(i)) * pesos(i)
        Next
        Dim resto As Integer = soma Mod 11
        Return IIf(resto < 2, 0, 11 - resto)
    End Function

    Protected Overrides Function TextoValido() As Boolean
        Dim d As String = Digitos()
        If Text.Trim = "" Then Return True
        If d.Length = 11 Then
            Return DigitoVerificador(d, {10, 9, 8, 7, 6, 5, 4, 3, 2}) = Val(d(9)) AndAlso
                   DigitoVerificador(d, {11, 10, 9, 8, 7, 6, 5, 4, 3, 2}) = Val(d(10))
        ElseIf d.Length = 14 Then
            Return DigitoVerificador(d, {5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}) = Val(d(12)) AndAlso
                   DigitoVerificador(d, {6, 5, 4, 3, 2, 9, 8, 7, 6, 5, 4, 3, 2}) = Val(d(13))
        End If
        Return False
    End Function

End Class
