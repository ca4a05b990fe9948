Imports ConfigurationLibrary.Utility

''' <summary>
''' Encrypts the user names, passwords and keys that the program keeps in its database and INI
''' files. Hands on to the AES string cipher of ConfigurationLibrary: the key and IV come from the
''' key given here, so the same text always gives the same cipher text, which the login and the
''' user lookups rely on (they compare encrypted values in SQL).
''' </summary>
Public Class Cryptografia

    Private ReadOnly sChave As String
    Private ReadOnly oCifra As New StringCipher

    Public Sub New(ByVal Chave As String)
        sChave = Chave
    End Sub

    ''' <summary>
    ''' An empty text stays empty.
    ''' </summary>
    Public Function EncryptData(ByVal Texto As String) As String
        If String.IsNullOrEmpty(Texto) Then Return ""
        Return oCifra.Encrypt(Texto, sChave)
    End Function

    ''' <summary>
    ''' An empty text, or one that was not written by EncryptData with this key, gives "".
    ''' </summary>
    Public Function DecryptData(ByVal Texto As String) As String
        If String.IsNullOrEmpty(Texto) Then Return ""
        Try
            Dim resultado As String = oCifra.Decrypt(Texto, sChave)
            Return IIf(resultado Is Nothing, "", resultado)
        Catch ex As FormatException
            Return ""
        End Try
    End Function

End Class
