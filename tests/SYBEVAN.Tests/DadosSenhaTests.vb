Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' Forgotten and changed passwords (job 2), moving a device by drag and drop and renaming in
''' place on the main window's tree (job 4), and other devices in FrmDispositivos (job 5), each
''' through the program's screens under Xvfb. The data files, the program's state and the way
''' modal windows are answered are those of DadosTests, whose helpers are called here.
''' </summary>
<Collection("TelasDispositivos")>
Public Class DadosSenhaTests
    Implements IDisposable

    ''' <summary>Its Dispose puts back the program's state and deletes the temporary data files.</summary>
    Private ReadOnly Dados As New DadosTests()
    Private ReadOnly Usuario As String = bancodedados.UsuarioLogado
    Private ReadOnly IdUsuario As String = bancodedados.IdUsuarioLogado

    Public Sub Dispose() Implements IDisposable.Dispose
        bancodedados.UsuarioLogado = Usuario
        bancodedados.IdUsuarioLogado = IdUsuario
        Dados.Dispose()
    End Sub

    ''' <summary>Calls DadosTests' private helper of this name (and these type arguments).</summary>
    Private Shared Function Ajuda(Nome As String, Tipos As Type(), ParamArray Argumentos() As Object) As Object
        Dim Metodo = GetType(DadosTests).GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Static)
        If Tipos.Length > 0 Then Metodo = Metodo.MakeGenericMethod(Tipos)
        Try
            Return Metodo.Invoke(Nothing, Argumentos)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    Private Shared Function Contar(Sql As String, ParamArray Valores() As Object) As Long
        Return Ajuda("Contar", Type.EmptyTypes, Sql, Valores)
    End Function

    Private Shared Function Cripto(Texto As String) As String
        Return Ajuda("Cripto", Type.EmptyTypes, Texto)
    End Function

    Private Shared Function Responder(Acao As Action, Optional Tratar As Action(Of Form) = Nothing, Optional Tipo As Type = Nothing) As List(Of String)
        Return Ajuda("Responder", Type.EmptyTypes, Acao, DialogResult.OK, Tratar, Tipo)
    End Function

    Private Shared Sub Clicar(Formulario As Object, Nome As String, Optional Argumento As EventArgs = Nothing, Optional Controle As Object = Nothing)
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Formulario, New Object() {If(Controle, Formulario), If(Argumento, EventArgs.Empty)})
    End Sub

    Private Shared Function No(Nos As TreeNodeCollection, Texto As String) As TreeNode
        Return Ajuda("No", Type.EmptyTypes, Nos, Texto)
    End Function

    Private Shared Function TelaComBancoNovo() As FrmTelaInicial
        Return Ajuda("TelaComBancoNovo", Type.EmptyTypes)
    End Function

    ''' <summary>Job 2: the login's "forgot password" shows the password for the right user, e-mail, question and answer, and refuses a wrong answer or question.</summary>
    <Fact>
    Public Sub EsqueciSenhaMostraSenhaComRespostaCerta()
        Ajuda("NovoBanco", Type.EmptyTypes)
        Assert.True(bancodedados.SalvarConfiguracoesCampos("conectar", "1"))
        Assert.True(bancodedados.SalvarUsuario(Cripto("bia"), Cripto("s123"), "Bia", Cripto("bia@x"), "", "", "N", "N", "novo", 0, "Qual é a sua fruta favorita?", "uva"))
        Dim Login As New FrmLogin()
        Login.Show()
        Login.txtUsuario.Text = "bia"
        Dim Liberado As Boolean = False
        Dim Pedir = Function(Resposta As String, Pergunta As Integer) Responder(Sub() Clicar(Login, "LklEsqueciSenha_LinkClicked", New LinkLabelLinkClickedEventArgs(Login.lklEsqueciSenha.Links(0))),
                                                           Tratar:=Sub(Janela)
                                                                       Dim f = CType(Janela, FrmEsqueciSenha)
                                                                       f.txtEmail.Text = "bia@x" : f.txtPergunta.SelectedIndex = Pergunta : f.txtResposta.Text = Resposta
                                                                       Clicar(f, "TxtResposta_LostFocus")
                                                                       Liberado = f.BtnSalvar.Enabled
                                                                       Clicar(f, "BtnSalvar_Click_1")
                                                                       f.Close()
                                                                   End Sub, Tipo:=GetType(FrmEsqueciSenha))
        Dim Certa = Pedir("Uva", 2)
        Assert.True(Liberado)
        Assert.Equal(1, Certa.Count)
        Assert.Contains("s123", Certa(0))
        Dim Errada = Pedir("pera", 2)
        Assert.Equal(1, Errada.Count)
        Assert.DoesNotContain("s123", Errada(0))
        ' The right answer to another question shows no password either.
        Assert.DoesNotContain("s123", Pedir("Uva", 1)(0))
        Login.Dispose()
    End Sub

    ''' <summary>Job 2: the signed-in user changes the password from the main window with the current password, question and answer.</summary>
    <Fact>
    Public Sub AlterarSenhaPelaTelaInicial()
        ' The language files where the program reads them (its start folder): a clean machine has none there.
        Using New EstadoDoPrograma(ComIdiomas:=True)
            Dim T = TelaComBancoNovo()
            ' The question is kept as the text the screens show it in the current language.
            Dim Pergunta As String = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "definirnovasenha", "C1003")
            Assert.NotEqual("", Pergunta)
            Assert.True(bancodedados.SalvarUsuario(Cripto("bia"), Cripto("s123"), "Bia", Cripto("bia@x"), "", "", "N", "N", "novo", 0, Pergunta, "uva"))
            bancodedados.UsuarioLogado = "bia"
            T.LblUsuarioConectado.Text = "bia"
            ' A change refused for a wrong current password leaves the dialog open; closed then, it brings no restart message.
            Assert.Empty(Responder(Sub() Clicar(T, "LblUsuarioConectado_Click"), Tratar:=Sub(Janela)
                                                                                             Dim f = CType(Janela, FrmAlterarSenha)
                                                                                             Preencher({f.TxtSenhaAtual, f.TxtNovaSenha, f.txtPergunta, f.txtResposta}, "s000", "s456", Pergunta, "Uva")
                                                                                             f.btnSalvar.PerformClick()
                                                                                             f.Close()
                                                                                         End Sub, Tipo:=GetType(FrmAlterarSenha)))
            Assert.Equal({Idiomas._ReinicieParaTerEfeitos}, Responder(Sub() Clicar(T, "LblUsuarioConectado_Click"), Tratar:=Sub(Janela)
                                                                                Dim f = CType(Janela, FrmAlterarSenha)
                                                                                f.TxtSenhaAtual.Text = "s123" : f.TxtNovaSenha.Text = "s456"
                                                                                f.txtPergunta.Text = Pergunta : f.txtResposta.Text = "Uva"
                                                                                Clicar(f, "BtnSalvar_Click")
                                                                            End Sub, Tipo:=GetType(FrmAlterarSenha)))
            Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ?", Cripto("bia"), Cripto("s456")))
        End Using
    End Sub

    ''' <summary>Types each text into its field and leaves the field (its LostFocus event), in order.</summary>
    Private Shared Sub Preencher(Campos As Control(), ParamArray Textos() As String)
        For i As Integer = 0 To Campos.Length - 1
            Campos(i).Text = Textos(i)
            GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Campos(i), New Object() {EventArgs.Empty})
        Next
    End Sub

    ''' <summary>Jobs 2 and 3: Save follows the fields as each is left: a new user's fields filled in order turn it on (with no "required fields" popup on the way), a new password cleared turns it off.</summary>
    <Fact>
    Public Sub SalvarSegueOsCamposAoSairDeCada()
        Dim T = TelaComBancoNovo()
        Dim Usuario As Boolean = False
        Dim Aviso As Boolean = True
        Ajuda("Dialogo", {GetType(FrmUsuario)}, New FrmUsuario(), New Action(Of FrmUsuario)(Sub(f)
                                                                                                  f.lblAcao.Text = "novo" : f.lblCodigo.Text = "0"
                                                                                                  Preencher({f.txtUsuario, f.txtSenha, f.txtNome, f.txtEmail}, "carla", "s1", "Carla", "carla@x")
                                                                                                  Usuario = f.btnSalvar.Enabled
                                                                                                  Aviso = Application.OpenForms.Cast(Of Form).Any(Function(p) p.Controls.OfType(Of Label).Any(Function(l) l.Text = Idiomas._CamposObrigatorios))
                                                                                              End Sub))
        Assert.True(Usuario)
        Assert.False(Aviso)

        Dim Cheio As Boolean = False
        Dim Vazio As Boolean = True
        bancodedados.UsuarioLogado = "admin"
        T.LblUsuarioConectado.Text = "admin"
        Responder(Sub() Clicar(T, "LblUsuarioConectado_Click"), Tratar:=Sub(Janela)
                                                                            Dim f = CType(Janela, FrmAlterarSenha)
                                                                            Preencher({f.TxtSenhaAtual, f.TxtNovaSenha, f.txtPergunta, f.txtResposta}, "s1", "s2", "Qual é a sua fruta favorita?", "uva")
                                                                            Cheio = f.btnSalvar.Enabled
                                                                            Preencher({f.TxtNovaSenha}, "")
                                                                            Vazio = f.btnSalvar.Enabled
                                                                            f.Close()
                                                                        End Sub, Tipo:=GetType(FrmAlterarSenha))
        Assert.True(Cheio)
        Assert.False(Vazio)
    End Sub

    ''' <summary>Job 4: a device dragged onto another group moves there; a group is renamed in place.</summary>
    <Fact>
    Public Sub DispositivoArrastadoParaOutroGrupoEGrupoRenomeado()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Origem", "novo"))
        Assert.True(bancodedados.SalvarGrupos(T, "Destino", "novo"))
        Dim Origem As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Origem'")
        Dim Destino As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Destino'")
        Assert.True(bancodedados.SalvarEquipamentos(Origem, "Computadores", "", "10.0.0.5", "3389", "PC1", "sala"))
        Dim Pc As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'PC1'")
        T.AtualizarListagem("")

        Dim Arvore = T.TreeView1
        ' Held over itself for several drag-over events, the dragged node still refuses the drop.
        Dim Proprio = No(Arvore.Nodes, "PC1")
        Proprio.EnsureVisible()
        Dim Sobre = Arvore.PointToScreen(New Drawing.Point(Proprio.Bounds.X + 2, Proprio.Bounds.Y + 2))
        For Vez As Integer = 1 To 2
            Dim Parado As New DragEventArgs(New DataObject(Proprio), 0, Sobre.X, Sobre.Y, DragDropEffects.Move, DragDropEffects.Move)
            Clicar(T, "TreeView1_DragOver", Parado, Arvore)
            Assert.Equal(DragDropEffects.None, Parado.Effect)
        Next
        ' Dropped with the cursor last over the tree's empty area, the device stays where it is, without an error.
        Dim Vazio = Arvore.PointToScreen(New Drawing.Point(5, Arvore.ClientSize.Height - 5))
        Dim Fora As New DragEventArgs(New DataObject(Proprio), 0, Vazio.X, Vazio.Y, DragDropEffects.Move, DragDropEffects.Move)
        Dim Avisos = Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "PopupWindow").ToList()
        Dim Antes = Avisos()
        Clicar(T, "TreeView1_DragOver", Fora, Arvore)
        Assert.Null(Arvore.SelectedNode)
        Clicar(T, "TreeView1_DragDrop", Fora, Arvore)
        Assert.Empty(Avisos().Except(Antes))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND grupo = ?", Pc, Origem))
        ' The protected node dragged while no node is selected is checked itself: no drag, no error logged.
        Dim Registro As String = Application.StartupPath & "\console.log"
        Dim Tamanho = Function() If(IO.File.Exists(Registro), New IO.FileInfo(Registro).Length, 0L)
        Dim Registrado = Tamanho()
        Clicar(T, "TreeView1_ItemDrag", New ItemDragEventArgs(MouseButtons.Left, No(Arvore.Nodes, "Cloud Drive App")), Arvore)
        Assert.Equal(Registrado, Tamanho())
        Dim Alvo = No(Arvore.Nodes, "Destino")
        Dim Ponto = Arvore.PointToScreen(New Drawing.Point(Alvo.Bounds.X + 2, Alvo.Bounds.Y + 2))
        Dim Arrasto As New DragEventArgs(New DataObject(No(Arvore.Nodes, "PC1")), 0, Ponto.X, Ponto.Y, DragDropEffects.Move, DragDropEffects.Move)
        Clicar(T, "TreeView1_DragOver", Arrasto, Arvore)
        Assert.Same(Alvo, Arvore.SelectedNode)
        Clicar(T, "TreeView1_DragDrop", Arrasto, Arvore)
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND grupo = ?", Pc, Destino))

        Renomear(T, No(Arvore.Nodes, "Destino"), "Filial")
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM grupos WHERE id = ? AND titulo = 'Filial'", Destino))
    End Sub

    ''' <summary>Renames the node as F2 and typing a new name in the tree do.</summary>
    Private Shared Sub Renomear(T As FrmTelaInicial, Alvo As TreeNode, Nome As String)
        T.TreeView1.SelectedNode = Alvo
        Clicar(T, "RenomearToolStripMenuItem_Click")
        Dim Edicao = T.TreeView1.Controls.OfType(Of TextBox).Single(Function(c) c.Visible)
        Edicao.Text = Nome
        Alvo.EndEdit(False)
    End Sub

    ''' <summary>Job 5: another device is created in a group, edited from its menu, renamed in the tree and deleted (soft).</summary>
    <Fact>
    Public Sub OutroDispositivoCriadoEditadoRenomeadoEExcluido()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Rede", "novo"))
        T.AtualizarListagem("")
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede'")
        T.TreeView1.SelectedNode = No(T.TreeView1.Nodes, "Rede")
        Responder(Sub() Clicar(T, "OutrosDispositivosToolStripMenuItem1_Click"), Tratar:=Sub(Janela)
                                                                                            Dim f = CType(Janela, FrmDispositivos)
                                                                                            f.txtEndereco.Text = "10.0.0.20" : f.txtNome.Text = "Roteador"
                                                                                            Clicar(f, "BtnSalvar_Click")
                                                                                        End Sub, Tipo:=GetType(FrmDispositivos))
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE grupo = ? AND endereco = '10.0.0.20' AND titulo = 'Roteador' AND tipo = 'dispositivos' AND D_E_L_E_T_ = 'N'", Grupo)
        Assert.True(Id > 0)

        Dim Propriedades = Sub(Nome As String, Acao As Action(Of FrmDispositivos))
                               T.TreeView1.SelectedNode = No(T.TreeView1.Nodes, Nome)
                               T.lblBotaoClicado.Text = "dispositivos#" & Id
                               Responder(Sub() Clicar(T, "PropriedadesToolStripMenuItem_Click"), Tratar:=Sub(Janela)
                                                                                                            Acao(CType(Janela, FrmDispositivos))
                                                                                                        End Sub, Tipo:=GetType(FrmDispositivos))
                           End Sub
        Propriedades("Roteador", Sub(f)
                         f.txtLocalizacao.Text = "Sala 2"
                         Clicar(f, "BtnSalvar_Click")
                     End Sub)
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND localizacao = 'Sala 2' AND titulo = 'Roteador'", Id))

        Renomear(T, No(T.TreeView1.Nodes, "Roteador"), "Roteador Sala")
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND titulo = 'Roteador Sala'", Id))

        Propriedades("Roteador Sala", Sub(f) Clicar(f, "BtnExcluir_Click"))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND D_E_L_E_T_ = 'S'", Id))
    End Sub

End Class
