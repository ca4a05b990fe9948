''' <summary>
''' Decryption of the values the program stored with bancodedados.Encriptacao, for code that
''' calls DecryptData without an instance.
''' </summary>
Module SegurancaDB

    Public Function DecryptData(ByVal Texto As String) As String
        Return bancodedados.Encriptacao.DecryptData(Texto)
    End Function

End Module
