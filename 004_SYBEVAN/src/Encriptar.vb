Imports System.Security.Cryptography

Module Encriptar

    ''' <summary>
    ''' Metodo para encriptar un texto usando el estandar SHA
    ''' </summary>
    ''' <param name="password">Texto que se quiere encriptar</param>
    ''' <returns>Texto encriptado</returns>
    Public Function passwordEncryptSHA(password As String) As String
        Dim SHA As New SHA1CryptoServiceProvider
        Dim passwordEncriptado As Byte() = Text.Encoding.ASCII.GetBytes(password)
        passwordEncriptado = SHA.ComputeHash(passwordEncriptado)

        Dim encriptarSB As String = ""

        For Each b As Byte In passwordEncriptado
            encriptarSB += b.ToString("x2")
        Next
        Return encriptarSB
    End Function
End Module
