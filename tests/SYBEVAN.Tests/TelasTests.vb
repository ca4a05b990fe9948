Imports SYBEVAN

''' <summary>
''' The program's windows come up (under Xvfb): the login window and the main window, with the
''' image lists whose keys the code looks up.
''' </summary>
Public Class TelasTests

    <Fact>
    Public Sub FrmLoginEFrmTelaInicialSaoCriadas()
        Using login As New FrmLogin()
            Assert.False(login.IsDisposed)
        End Using
        Using tela As New FrmTelaInicial()
            Assert.Equal(52, tela.ListaImagens16x16.Images.Count)
            ' dispositivos.vb finds the cloud tab icon by key through CodigoImagem.
            Assert.Equal(2, Funcoes.CodigoImagem(tela.ListaImagens16x16, "cloud"))
            Assert.NotNull(tela.Icon)
        End Using
    End Sub

End Class
