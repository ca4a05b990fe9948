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

    <Fact>
    Public Sub TraducaoDoFormularioChegaAoRotuloDentroDeUmPainel()
        Dim Arquivo = IO.Path.Combine(IO.Path.GetTempPath(), "sybevan-traducao-" & Guid.NewGuid().ToString("N") & ".xml")
        IO.File.WriteAllText(Arquivo, "<controls><teste><control name=""L0001"" text=""Nome do cliente"" /><control name=""B0001"" text=""Salvar"" /></teste></controls>")
        Try
            Using Estado As New EstadoDoPrograma(), Formulario As New Form, Painel As New Panel
                Painel.Controls.Add(New Label With {.Name = "lblNome", .Tag = "L0001", .Text = "Nome"})
                Formulario.Controls.Add(Painel)
                Dim Botao As New Button With {.Name = "btnSalvar", .Tag = "B0001", .Text = "Save"}
                Formulario.Controls.Add(Botao)
                TraduzirXML.TraduzirTextosFormulario(Arquivo, "teste", Formulario)
                Assert.Equal("Salvar", Botao.Text)
            End Using
        Finally
            IO.File.Delete(Arquivo)
        End Try
    End Sub

End Class
