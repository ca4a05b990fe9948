Imports SYBEVAN

''' <summary>
''' The login and user lookups compare encrypted values in SQL, and the stored passwords are read
''' back: the same text must always encrypt the same way and decrypt again.
''' </summary>
Public Class CryptografiaTests

    <Fact>
    Public Sub ValorGravadoDecriptaDeNovo()
        Dim c As New Cryptografia("chave")
        Dim gravado As String = c.EncryptData("admin")
        Assert.NotEqual("admin", gravado)
        Assert.Equal(gravado, New Cryptografia("chave").EncryptData("admin"))
        Assert.Equal("admin", c.DecryptData(gravado))
        Assert.Equal("", c.DecryptData(""))
        Assert.Equal("", c.DecryptData("texto-sem-criptografia"))
    End Sub

End Class
