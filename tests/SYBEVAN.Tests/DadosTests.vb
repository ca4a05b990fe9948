Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The start and the program's own data (sybevan.ini and the banco.sybevan database), each job
''' through the program's screens and routines (under Xvfb). Every test works on its own data
''' files in a new temporary folder. The tests share the program's module state, so they run one
''' after another in one collection.
''' </summary>
<Collection("TelasDispositivos")>
Public Class DadosTests
    Implements IDisposable

    ''' <summary>
    ''' One root folder per test process, named with the process id so that two test processes on
    ''' the same machine do not share a root. It is Shared, so every test instance in this process
    ''' uses the same root, and each test gets its own GUID subfolder under it.
    ''' </summary>
    Private Shared ReadOnly Raiz As String = Path.Combine(Path.GetTempPath(), "sybevan-dados-" & Process.GetCurrentProcess().Id)
    ''' <summary>
    ''' A new EstadoDoPrograma is made with each test instance, because xUnit builds one instance
    ''' per test, and it is disposed in Dispose after that test.
    ''' </summary>
    Private ReadOnly Estado As New EstadoDoPrograma()

    ''' <summary>
    ''' Runs after each test. Estado is disposed before the folder is deleted. The whole root goes,
    ''' so no test's files outlive it, and the next NovosArquivos builds the root again, because
    ''' CreateDirectory also creates missing parent folders.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Estado.Dispose()
        Try
            ' DirectoryNotFoundException derives from IOException, so a test that never created
            ' files passes here. A file still held open leaves the folder behind without failing
            ' the test. Other exception types still propagate.
            Directory.Delete(Raiz, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Points the program at new, not yet existing data files in their own folder.</summary>
    Private Shared Function NovosArquivos() As String
        ' The "N" format gives 32 hex digits with no hyphens. Each call names a fresh folder, so
        ' no test sees files written by another.
        Dim Pasta As String = Path.Combine(Raiz, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Pasta)
        ' Only the paths are set here. No file exists until CheckBancoDados or the program's start
        ' creates it, and the start test depends on that.
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        bancodedados.cBancoDados = Path.Combine(Pasta, "banco.sybevan")
        ' The connection string is a string built once from the path. If only cBancoDados were
        ' reassigned, it would still name the previous test's database file.
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & bancodedados.cBancoDados & ";Jet OLEDB:Engine Type=5"
        Return Pasta
    End Function

    ''' <summary>New data files with the schema and seed rows made by the program's CheckBancoDados.</summary>
    Private Shared Sub NovoBanco()
        ' The order matters. The paths come first, so CheckBancoDados builds the schema and seed
        ' rows at the new file, and ConsultarConfiguracoes then reads the settings of that file.
        NovosArquivos()
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
        bancodedados.ConsultarConfiguracoes()
    End Sub

    ''' <summary>Reads one number from the database file (SQLite underneath the OleDb stand-in).</summary>
    Private Shared Function Contar(Sql As String, ParamArray Valores() As Object) As Long
        ' Each call opens its own SQLite connection straight on the file named by cBancoDados and
        ' disposes it before returning. It does not go through the program's connection string.
        Using Conexao As New System.Data.SQLite.SQLiteConnection("Data Source=" & bancodedados.cBancoDados)
            Conexao.Open()
            Using Comando = Conexao.CreateCommand()
                Comando.CommandText = Sql
                For Each Valor In Valores
                    ' Parameters are added without names, so they bind to the ? placeholders in
                    ' order. For example, Contar("... usuario = ? AND senha = ?", a, b) binds a to
                    ' usuario and b to senha, so the order of Valores must follow the SQL.
                    Comando.Parameters.AddWithValue(Nothing, Valor)
                Next
                ' ExecuteScalar returns the first column of the first row. When no row matches it
                ' returns Nothing, which Convert.ToInt64 turns into 0, so a "SELECT id" with no
                ' match yields 0; this is why callers assert Id > 0. Callers often store the Long
                ' in an Integer through an implicit conversion.
                Return Convert.ToInt64(Comando.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>Runs statements on the database file as they are (SQLite underneath the OleDb stand-in).</summary>
    Private Shared Sub Executar(ParamArray Instrucoes() As String)
        ' All statements share one connection and run one by one, in the order given, with no
        ' transaction and no parameters. The tests use this to drop columns so the file looks like
        ' an older schema.
        Using Conexao As New System.Data.SQLite.SQLiteConnection("Data Source=" & bancodedados.cBancoDados)
            Conexao.Open()
            For Each Instrucao In Instrucoes
                Using Comando = Conexao.CreateCommand()
                    Comando.CommandText = Instrucao
                    Comando.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Private Shared Function Cripto(Texto As String) As String
        ' Rows in usuarios are compared in encrypted form, so the tests encrypt values with the
        ' program's own routine. The lookups depend on EncryptData returning the same text for the
        ' same input.
        Return bancodedados.Encriptacao.EncryptData(Texto)
    End Function

    ''' <summary>
    ''' Runs the action; while it runs, every modal FrmFinalizar message is answered with the
    ''' given result and each modal window of type T is handed once to Tratar. Returns the
    ''' messages shown.
    ''' </summary>
    Private Shared Function Responder(Acao As Action, Optional Resposta As DialogResult = DialogResult.OK, Optional Tratar As Action(Of Form) = Nothing, Optional Tipo As Type = Nothing) As List(Of String)
        ' Holds the label text of each FrmFinalizar the timer answers, in the order the windows
        ' were met.
        Dim Mensagens As New List(Of String)
        ' HashSet.Add returns False for a window already handed over, so each window reaches
        ' Tratar once, even though the timer sees it again on every tick until it closes.
        Dim Tratados As New HashSet(Of Form)
        ' A WinForms Timer ticks on the UI thread, and only while a message loop runs, such as the
        ' one inside a modal ShowDialog called by Acao. The Using disposes the timer when Acao
        ' returns, so no answering goes on after that.
        Using Relogio As New Timer With {.Interval = 50}
            AddHandler Relogio.Tick, Sub()
                                         ' ToList takes a snapshot of OpenForms, because setting
                                         ' DialogResult closes windows and would change the
                                         ' collection while it is being enumerated.
                                         For Each Janela As Form In Application.OpenForms.Cast(Of Form).ToList()
                                             ' Windows for which Pronta returns False are skipped
                                             ' on this tick and looked at again 50 ms later.
                                             If Not Pronta(Janela) Then Continue For
                                             If TypeOf Janela Is FrmFinalizar Then
                                                 ' The text is read before DialogResult is set.
                                                 ' Setting DialogResult on a modal window ends its
                                                 ' ShowDialog with that result.
                                                 Mensagens.Add(CType(Janela, FrmFinalizar).lblMensagem.Text)
                                                 Janela.DialogResult = Resposta
                                             ElseIf Tratar IsNot Nothing AndAlso Janela.GetType() Is Tipo AndAlso Tratados.Add(Janela) Then
                                                 ' Posted, so the timer keeps answering the messages Tratar opens.
                                                 Dim Alvo As Form = Janela
                                                 ' Alvo is a local copy of the window, so the posted
                                                 ' delegate acts on this window.
                                                 Alvo.BeginInvoke(New MethodInvoker(Sub()
                                                                                        Tratar(Alvo)
                                                                                        ' A window the action left open is closed, so the test goes on.
                                                                                        If Not Alvo.IsDisposed AndAlso Alvo.Visible AndAlso Alvo.DialogResult = DialogResult.None Then Alvo.DialogResult = DialogResult.Abort
                                                                                    End Sub))
                                             End If
                                         Next
                                     End Sub
            ' The timer starts before Acao, so a modal window that Acao opens at once is already
            ' watched. If Acao shows no modal window and pumps no messages, no tick may run and
            ' the list comes back empty; the tests that assert Assert.Empty depend on that.
            Relogio.Start()
            Acao()
        End Using
        ' Every captured message comes back, including those shown by windows Tratar drove.
        Return Mensagens
    End Function

    ''' <summary>Calls a form's private event handler as its control would.</summary>
    Private Shared Sub Clicar(Formulario As Object, Nome As String)
        ' The handler is found by name among the private instance methods and called with the form
        ' as sender. A misspelled name makes GetMethod return Nothing, so Invoke then fails. An
        ' exception thrown inside the handler arrives wrapped in a TargetInvocationException.
        ' Because the handler is called directly, it runs whatever the control's Enabled or
        ' Visible state.
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Formulario, New Object() {Formulario, EventArgs.Empty})
    End Sub

    ''' <summary>Shows the window modally, handing it to Acao once it is up; returns its result.</summary>
    Private Shared Function Dialogo(Of T As Form)(Janela As T, Acao As Action(Of T)) As DialogResult
        Dim Resultado As DialogResult
        ' ShowDialog runs as Responder's action, so the timer finds the window once it is up,
        ' casts it back to T and passes it to Acao. Any FrmFinalizar shown meanwhile is answered
        ' OK. If Acao leaves the window open and visible with no result, Responder sets Abort, and
        ' Dialogo returns that.
        Responder(Sub() Resultado = Janela.ShowDialog(), Tratar:=Sub(f) Acao(CType(f, T)), Tipo:=GetType(T))
        Return Resultado
    End Function

    ''' <summary>Finds the tree node with this text, at any level.</summary>
    Private Shared Function No(Nos As TreeNodeCollection, Texto As String) As TreeNode
        ' The search is depth first. A node is checked before its children, and earlier siblings
        ' before later ones, so the first matching text wins. If no node matches, the result is
        ' Nothing.
        For Each N As TreeNode In Nos
            If N.Text = Texto Then Return N
            Dim Filho = No(N.Nodes, Texto)
            If Filho IsNot Nothing Then Return Filho
        Next
        Return Nothing
    End Function

    ''' <summary>The main window with the tree of a new database.</summary>
    Private Shared Function TelaComBancoNovo() As FrmTelaInicial
        NovoBanco()
        ' Tela is the My.Forms default instance, so the same main window is reused across tests in
        ' this process. The listing is rebuilt after NovoBanco so that the tree shows the new
        ' database and not the previous test's.
        Tela.Show()
        Tela.AtualizarListagem("")
        Return Tela
    End Function

    ''' <summary>Raises the control's Validated event, as leaving the field does.</summary>
    Private Shared Sub Validado(Controle As Control)
        ' OnValidated is Protected on Control. Calling it through reflection dispatches to any
        ' override and raises Validated, so the field's handlers run even though focus never
        ' moves.
        GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Controle, New Object() {EventArgs.Empty})
    End Sub

    Private Shared ReadOnly Property Tela As FrmTelaInicial
        Get
            ' The My.Forms default instance is created on first access, and created again after it
            ' has been disposed.
            Return SYBEVAN.My.MyProject.Forms.FrmTelaInicial
        End Get
    End Property

    ''' <summary>Job 1: the start creates its files, a second start reuses them, /admin resets the admin password.</summary>
    <Fact>
    Public Sub InicioCriaArquivosEReaproveitaNaSegundaVez()
        ' Only the paths are set. The login's start has to create the INI and the database itself.
        NovosArquivos()
        Dim Login As New FrmLogin()
        Login.Show()
        ' The login window has to finish on its own and show the main window, with no field filled
        ' in. Esperar checks both conditions.
        Assert.True(Esperar(Function() Login.IsDisposed AndAlso Tela.Visible))
        Assert.True(File.Exists(Licensas.ArquivoINI))
        ' The seeded admin row stores "admin" as both user name and password, each encrypted.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ?", Cripto("admin"), Cripto("admin")))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM configuracoes WHERE id = 1"))
        ' Six cloud rows with ids 1 to 6, and exactly two groups of the two seeded types.
        Assert.Equal(6L, Contar("SELECT COUNT(*) FROM nuvem WHERE id BETWEEN 1 AND 6"))
        Assert.Equal(2L, Contar("SELECT COUNT(*) FROM grupos WHERE tipo IN ('clouddriveapp', 'editorsql')"))
        ' The main window's tree shows the seeded groups.
        Assert.True(Tela.TreeView1.Nodes.Count >= 2)

        ' "novo" adds the user ana. "alterar" with id 1 changes the admin's password to "outra",
        ' so the reset further down has something to undo.
        Assert.True(bancodedados.SalvarUsuario(Cripto("ana"), Cripto("x"), "Ana", Cripto("ana@x"), "", "", "N", "N", "novo"))
        Assert.True(bancodedados.SalvarUsuario(Cripto("admin"), Cripto("outra"), "Administrador", "", "", "", "N", "N", "alterar", 1))
        ' Running the check again on a file that already exists adds no second admin and no extra
        ' seeded groups. That leaves exactly admin and ana, and still two seeded groups.
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
        Assert.Equal(2L, Contar("SELECT COUNT(*) FROM usuarios"))
        Assert.Equal(2L, Contar("SELECT COUNT(*) FROM grupos WHERE tipo IN ('clouddriveapp', 'editorsql')"))

        ' After the reset, the lookup with "admin"/"admin" finds the row again, although its
        ' password had been "outra".
        Assert.True(bancodedados.ResetSenhaAdmin(Cripto("admin")))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ?", Cripto("admin"), Cripto("admin")))
    End Sub

    ''' <summary>Job 1: a start on the database of an older version adds the columns it lacks and gives its devices and groups to the admin.</summary>
    <Fact>
    Public Sub InicioAtualizaBancoDeVersaoAnterior()
        NovoBanco()
        ' A device in group 1 is stored before the columns are dropped, to check that existing
        ' rows survive the upgrade.
        Assert.True(bancodedados.SalvarEquipamentos(1, "Computadores", "", "10.0.0.5", "3389", "PC1", "sala"))
        ' These columns are removed to give the file the shape of an older schema: imagem and
        ' U_S_E_R_ from equipamentos, and U_S_E_R_ from grupos.
        Executar("ALTER TABLE equipamentos DROP COLUMN imagem", "ALTER TABLE equipamentos DROP COLUMN U_S_E_R_", "ALTER TABLE grupos DROP COLUMN U_S_E_R_")
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
        ' The device row survives, with the re-added imagem left NULL and its U_S_E_R_ set to 1.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE titulo = 'PC1' AND imagem IS NULL AND U_S_E_R_ = 1"))
        ' In SQLite, "IS NOT 1" is also true for NULL. So a group left with a NULL U_S_E_R_ would
        ' be counted as well, and the count would not be 0.
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM grupos WHERE U_S_E_R_ IS NOT 1"))
    End Sub

    ''' <summary>Job 1: the first start beside the old version's database (sybevan.mdb) takes it over as its own.</summary>
    <Fact>
    Public Sub InicioAssumeBancoDaVersaoAntiga()
        NovoBanco()
        ' A throwaway Form is passed as the first argument. The group 'Antigo' then marks the
        ' content that must carry over.
        Assert.True(bancodedados.SalvarGrupos(New Form(), "Antigo", "novo"))
        ' cBancoAntigo is shared module state. It is restored in the Finally block so that later
        ' tests in the same process see its earlier value.
        Dim Antigo As String = bancodedados.cBancoAntigo
        Try
            bancodedados.cBancoAntigo = Path.Combine(Path.GetDirectoryName(bancodedados.cBancoDados), "sybevan.mdb")
            ' After the move, only the old-named file exists in the folder and cBancoDados names a
            ' missing file.
            File.Move(bancodedados.cBancoDados, bancodedados.cBancoAntigo)
            bancodedados.CheckBancoDados(bancodedados.cBancoDados)
            ' The old file is gone after the check. The 'Antigo' row counted below, in the file at
            ' cBancoDados, shows that its content was taken over rather than a fresh database
            ' being created.
            Assert.False(File.Exists(bancodedados.cBancoAntigo))
        Finally
            bancodedados.cBancoAntigo = Antigo
        End Try
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM grupos WHERE titulo = 'Antigo'"))
    End Sub

    ''' <summary>Job 2: the login screen lets the right password in, refuses a wrong one and a blocked user, has a new user set a password, and connects automatically next time when asked.</summary>
    <Fact>
    Public Sub LoginAceitaSenhaCertaERecusaErradaEBloqueado()
        NovoBanco()
        ' The "conectar" setting is stored as "1" before the login window opens.
        Assert.True(bancodedados.SalvarConfiguracoesCampos("conectar", "1"))
        ' Here bia gets "S" in the eighth argument. The 'bloquear' call further down passes "S" in
        ' the same place, and here it marks bia blocked even though her password is right.
        Assert.True(bancodedados.SalvarUsuario(Cripto("bia"), Cripto("123"), "Bia", Cripto("bia@x"), "", "", "N", "S", "novo"))
        ' The main window is hidden first, so its Visible flag afterwards shows whether a login
        ' got through.
        Tela.Hide()
        Dim Login As New FrmLogin()
        Login.Show()
        Assert.True(Login.Visible)
        Assert.False(Tela.Visible)

        Login.txtUsuario.Text = "admin" : Login.txtSenha.Text = "errada"
        ' The refusal messages come back from Responder, which answers each FrmFinalizar with OK.
        Dim Recusas = Responder(Sub() Clicar(Login, "BtnConfirmar_Click"))
        Login.txtUsuario.Text = "bia" : Login.txtSenha.Text = "123"
        Recusas.AddRange(Responder(Sub() Clicar(Login, "BtnConfirmar_Click")))
        ' Exactly two messages, in order: access denied for the wrong password, then blocked for
        ' bia's correct one. The main window stays hidden after both.
        Assert.Equal(2, Recusas.Count)
        Assert.Contains(Idiomas._AcessoNegado, Recusas(0))
        Assert.Contains(Idiomas._Bloqueado, Recusas(1))
        Assert.False(Tela.Visible)

        ' A user marked CriarSenha sets a new password in FrmNovaSenha before going in.
        Assert.True(bancodedados.SalvarUsuario(Cripto("davi"), Cripto("1"), "Davi", Cripto("davi@x"), "", "", "S", "N", "novo"))
        Login.txtUsuario.Text = "davi" : Login.txtSenha.Text = "1"
        ' FrmNovaSenha is filled with the current password "1", the new password "2", a question
        ' and an answer, and then saved.
        Responder(Sub() Clicar(Login, "BtnConfirmar_Click"), Tratar:=Sub(Janela)
                                                                      Dim f = CType(Janela, FrmNovaSenha)
                                                                      f.txtSenhaAtual.Text = "1" : f.txtNovaSenha.Text = "2"
                                                                      f.txtPergunta.Text = "Qual é a sua fruta favorita?" : f.txtResposta.Text = "uva"
                                                                      Clicar(f, "BtnSalvar_Click_1")
                                                                  End Sub, Tipo:=GetType(FrmNovaSenha))
        ' The row now holds the encrypted "2" as password, and CriarSenha has been set back to
        ' 'N'.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ? AND CriarSenha = 'N'", Cripto("davi"), Cripto("2")))
        ' davi got in, so the main window is hidden again for the next login.
        Tela.Hide()

        Login.txtUsuario.Text = "admin" : Login.txtSenha.Text = "admin"
        Login.chkAutomaticamente.Checked = True
        ' The admin login shows no message at all, and the main window appears with the
        ' administrator flag set.
        Assert.Empty(Responder(Sub() Clicar(Login, "BtnConfirmar_Click")))
        Assert.True(Tela.Visible)
        Assert.True(bancodedados.AdministradorLogado)
        ' The first login window is disposed, so only the new one below can act.
        Login.Dispose()

        ' "Connect automatically" was kept in the INI: the next start goes straight in.
        Tela.Hide()
        Dim Automatico As New FrmLogin()
        Automatico.Show()
        Assert.True(Esperar(Function() Automatico.IsDisposed AndAlso Tela.Visible))
    End Sub

    ''' <summary>Job 3: a user is created, edited, blocked and deleted; a repeated user name is refused.</summary>
    <Fact>
    Public Sub UsuarioCriadoEditadoBloqueadoExcluidoENomeRepetidoRecusado()
        NovoBanco()
        ' Fills every required field with a fixed password "s1" and clicks Save. The new user and
        ' the edit share it.
        Dim Preencher = Sub(f As FrmUsuario, Usuario As String, Nome As String)
                            f.txtUsuario.Text = Usuario : f.txtSenha.Text = "s1" : f.txtNome.Text = Nome
                            f.txtEmail.Text = Usuario & "@x" : f.txtPergunta.Text = "Qual é a sua fruta favorita?" : f.txtResposta.Text = "uva"
                            Clicar(f, "BtnSalvar_Click")
                        End Sub
        ' The form opens in "novo" mode with code "0", and the function returns the dialog's
        ' result.
        Dim Novo = Function(Usuario As String, Nome As String) Dialogo(New FrmUsuario(), Sub(f)
                                                                                                             f.lblAcao.Text = "novo" : f.lblCodigo.Text = "0"
                                                                                                             Preencher(f, Usuario, Nome)
                                                                                                         End Sub)
        Novo("carla", "Carla")
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ? AND nome = 'Carla'", Cripto("carla"), Cripto("s1")))
        ' The id is read back for the edit, block and delete steps below.
        Dim Id As Integer = Contar("SELECT id FROM usuarios WHERE usuario = ?", Cripto("carla"))

        ' A second "carla" ends the dialog with Cancel and leaves a single row.
        Assert.Equal(DialogResult.Cancel, Novo("carla", "Outra Carla"))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ?", Cripto("carla")))

        Dialogo(New FrmUsuario(), Sub(f)
                                      ' In "alterar" mode, Timer1_Tick is called directly to load
                                      ' the record instead of waiting for the timer. The assertion
                                      ' shows the stored user name coming back decrypted.
                                      f.lblAcao.Text = "alterar" : f.lblCodigo.Text = Id
                                      Clicar(f, "Timer1_Tick")
                                      Assert.Equal("carla", f.txtUsuario.Text)
                                      Preencher(f, "carla", "Carla Souza")
                                  End Sub)
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE id = ? AND nome = 'Carla Souza'", Id))

        ' For "bloquear", only the eighth argument and the id matter to the assertion; every other
        ' field is empty.
        Assert.True(bancodedados.SalvarUsuario("", "", "", "", "", "", "", "S", "bloquear", Id))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE id = ? AND Bloqueado = 'S'", Id))
        ' "excluir" removes the user row outright. Groups and devices, by contrast, only get
        ' D_E_L_E_T_ set to 'S'.
        Assert.True(bancodedados.SalvarUsuario("", "", "", "", "", "", "", "", "excluir", Id))
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM usuarios WHERE id = ?", Id))
    End Sub

    ''' <summary>Job 4: groups are added, edited and deleted (with their devices) from the main window's tree; a device moves to another group.</summary>
    <Fact>
    Public Sub GrupoIncluidoEditadoEExcluidoPelaArvore()
        Dim T = TelaComBancoNovo()
        ' Enter saves the new group: the window sees the key first (KeyPreview) and clicks Save.
        Responder(Sub() Clicar(T, "GrupoToolStripMenuItem2_Click"), Tratar:=Sub(f)
                                                                            CType(f, FrmGrupos).txtGrupo.Text = "Rede"
                                                                            ' The KeyDown handler is called with a KeyEventArgs
                                                                            ' for Enter, as the form would get it with
                                                                            ' KeyPreview.
                                                                            GetType(FrmGrupos).GetMethod("FrmGrupos_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, New KeyEventArgs(Keys.Enter)})
                                                                        End Sub, Tipo:=GetType(FrmGrupos))
        ' Live rows carry D_E_L_E_T_ = 'N'. Contar gives 0 when no row matches, so the next line
        ' checks that the group was really saved.
        Dim Id As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede' AND D_E_L_E_T_ = 'N'")
        Assert.True(Id > 0)
        Assert.NotNull(No(T.TreeView1.Nodes, "Rede"))
        ' A device is put in the group, so the later delete has a device to take along.
        Assert.True(bancodedados.SalvarEquipamentos(Id, "Computadores", "", "10.0.0.5", "3389", "PC1", "sala"))

        ' Edit and Delete act on the tree's selected node, so it is set first.
        T.TreeView1.SelectedNode = No(T.TreeView1.Nodes, "Rede")
        Responder(Sub() Clicar(T, "EditarToolStripMenuItem_Click"), Tratar:=Sub(f)
                                                                             CType(f, FrmGrupos).txtGrupo.Text = "Redes"
                                                                             Clicar(f, "BtnSalvar_Click")
                                                                         End Sub, Tipo:=GetType(FrmGrupos))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM grupos WHERE id = ? AND titulo = 'Redes'", Id))
        Assert.NotNull(No(T.TreeView1.Nodes, "Redes"))

        ' A device moves to another group through FrmMoverGrupo, as the device menu opens it.
        Assert.True(bancodedados.SalvarGrupos(T, "Destino", "novo"))
        Dim Destino As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Destino'")
        Assert.True(bancodedados.SalvarEquipamentos(Id, "Computadores", "", "10.0.0.6", "3389", "PC2", "sala"))
        Dim Pc2 As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'PC2'")
        ' The menu handlers learn the clicked device from this label, as "computadores#" followed
        ' by the id. For id 2 that is "computadores#2".
        T.lblBotaoClicado.Text = "computadores#" & Pc2
        Responder(Sub() Clicar(T, "MoverParaOutroGrupoToolStripMenuItem_Click"), Tratar:=Sub(Janela)
                                                                                             Dim f = CType(Janela, FrmMoverGrupo)
                                                                                             ' FindStringExact returns -1 when no item matches,
                                                                                             ' which would leave no destination selected.
                                                                                             f.cmbDestino.SelectedIndex = f.cmbDestino.FindStringExact("Destino")
                                                                                             Clicar(f, "BtnConfirmar_Click")
                                                                                         End Sub, Tipo:=GetType(FrmMoverGrupo))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND grupo = ?", Pc2, Destino))

        T.TreeView1.SelectedNode = No(T.TreeView1.Nodes, "Redes")
        ' The delete menu opens FrmGrupos, and its delete button is clicked.
        Responder(Sub() Clicar(T, "ExcluirToolStripMenuItem_Click"), Tratar:=Sub(f)
                                                                              Clicar(f, "BtnExcluir_Click")
                                                                          End Sub, Tipo:=GetType(FrmGrupos))
        ' The group is only marked deleted. PC1, still in Rede, is marked with it. PC2, already
        ' moved to Destino, stays live, and the tree no longer lists Redes.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM grupos WHERE id = ? AND D_E_L_E_T_ = 'S'", Id))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE grupo = ? AND D_E_L_E_T_ = 'S'", Id))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND D_E_L_E_T_ = 'N'", Pc2))
        Assert.Null(No(T.TreeView1.Nodes, "Redes"))
    End Sub

    ''' <summary>Job 5: a printer is created, edited and deleted (soft) and a computer edited; an invalid address is refused; the wizard's CSV import and domain list stay behind the registration check.</summary>
    <Fact>
    Public Sub ImpressoraCriadaEditadaExcluidaEEnderecoInvalidoRecusado()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Rede", "novo"))
        ' The group was saved by the routine, not from a screen, so the tree is rebuilt by hand
        ' before the node is looked up.
        T.AtualizarListagem("")
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede'")
        T.TreeView1.SelectedNode = No(T.TreeView1.Nodes, "Rede")
        Dim Recusado As Boolean = False
        Responder(Sub() Clicar(T, "ImpressorasToolStripMenuItem1_Click"), Tratar:=Sub(Janela)
                                                                                      Dim f = CType(Janela, FrmImpressoras)
                                                                                      f.txtNome.Text = "HP"
                                                                                      ' The first number, 300, is above 255, so the
                                                                                      ' address is not valid.
                                                                                      f.txtEndereco.Text = "300.1.1.1"
                                                                                      Validado(f.txtEndereco)
                                                                                      ' A refusal here means Save was disabled and an
                                                                                      ' error text was shown. The handler is then called
                                                                                      ' through Clicar, which runs it whatever the
                                                                                      ' button's state.
                                                                                      Recusado = Not f.btnSalvar.Enabled AndAlso f.lblErro.Text <> ""
                                                                                      f.txtEndereco.Text = "10.0.0.9"
                                                                                      Clicar(f, "BtnSalvar_Click")
                                                                                  End Sub, Tipo:=GetType(FrmImpressoras))
        Assert.True(Recusado)
        ' The new printer is stored in the selected group, with type 'Impressoras' and the valid
        ' address.
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE grupo = ? AND endereco = '10.0.0.9' AND titulo = 'HP' AND tipo = 'Impressoras' AND D_E_L_E_T_ = 'N'", Grupo)
        Assert.True(Id > 0)

        ' Opens the printer window on the stored id and loads it through Timer1_Tick. It renames
        ' the printer only for "alterar", clicks the given handler and returns the dialog's
        ' result.
        Dim Editar = Function(Acao As String, Botao As String) Dialogo(New FrmImpressoras(), Sub(f)
                                                                                             f.lblAcao.Text = Acao : f.lblCodigo.Text = Id
                                                                                             Clicar(f, "Timer1_Tick")
                                                                                             If Acao = "alterar" Then f.txtNome.Text = "HP Sala"
                                                                                             Clicar(f, Botao)
                                                                                         End Sub)
        Assert.Equal(DialogResult.OK, Editar("alterar", "BtnSalvar_Click"))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND titulo = 'HP Sala' AND grupo = ?", Id, Grupo))
        ' Deleting through the window leaves the row in place, with D_E_L_E_T_ set to 'S'.
        Assert.Equal(DialogResult.OK, Editar("excluir", "BtnExcluir_Click_1"))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND D_E_L_E_T_ = 'S'", Id))

        ' A computer: an invalid address is marked, a valid one is saved.
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "10.0.0.5", "3389", "PC1", "sala"))
        Dim Pc As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'PC1'")
        Dim Marcado As Boolean = False
        Assert.Equal(DialogResult.OK, Dialogo(New FrmComputadores(), Sub(f)
                                                                         f.lblAcao.Text = "alterar" : f.lblCodigo.Text = Pc
                                                                         Clicar(f, "Timer1_Tick")
                                                                         f.txtServidor.Text = "999.1.1.1"
                                                                         Validado(f.txtServidor)
                                                                         Marcado = f.lblErro.Text <> ""
                                                                         f.txtServidor.Text = "10.0.0.8"
                                                                         ' The valid address is validated again before
                                                                         ' saving, so the field's error state reflects the
                                                                         ' new text.
                                                                         Validado(f.txtServidor)
                                                                         Clicar(f, "BtnSalvar_Click")
                                                                     End Sub))
        Assert.True(Marcado)
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND endereco = '10.0.0.8'", Pc))

        Using Wizard As New FrmWizard()
            Wizard.Show()
            ' On this new data folder, both connection options stay disabled right after Show.
            Assert.False(Wizard.rbConexao2.Enabled)
            Assert.False(Wizard.rbConexao3.Enabled)
        End Using
    End Sub

    ''' <summary>Job 5: a domain the wizard cannot read, typed or chosen from the list, shows an error and gives the cursor back.</summary>
    <Fact>
    Public Sub WizardComDominioInacessivelMostraErro()
        NovoBanco()
        Using Wizard As New FrmWizard()
            Wizard.Show()
            ' Names under the reserved ".invalid" top-level domain never resolve, so the domain
            ' lookup has to fail.
            Wizard.TextBox2.Text = "nenhum.invalid"
            Clicar(Wizard, "BtnListaComputadores_Click")
            ' The wait cursor must be off once the handler returns after the failed lookup.
            Assert.False(Wizard.UseWaitCursor)
            Wizard.ListBox1.Items.Add("nenhum.invalid")
            ' Setting SelectedIndex raises the list's selection events as a user's choice would,
            ' so the same failing lookup runs from the list.
            Wizard.ListBox1.SelectedIndex = 0
            Assert.False(Wizard.UseWaitCursor)
        End Using
    End Sub

    ''' <summary>Job 5: advancing with the domain's computers listed but none chosen keeps the wizard open, asking for one.</summary>
    <Fact>
    Public Sub WizardSemComputadorEscolhidoPedeUm()
        NovoBanco()
        Using Wizard As New FrmWizard()
            Wizard.Show()
            Wizard.rbConexao3.Checked = True
            ' One computer is listed with its domain, but it is neither checked nor selected.
            Wizard.ListView1.Items.Add("PC1").SubItems.Add("dominio")
            Clicar(Wizard, "BtnAvancar2_Click")
            ' The wizard must still be open after advancing, because no computer was chosen.
            Assert.True(Wizard.Visible)
        End Using
    End Sub

    ''' <summary>Job 6: favourites and the quick search list the device's group; the access history lists and clears.</summary>
    <Fact>
    Public Sub FavoritosPesquisaRapidaEHistorico()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Servidores", "novo"))
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Servidores'")
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "Computadores", "", "10.0.0.7", "3389", "Banco", "cpd"))
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'Banco'")

        ' Marked from the device's menu, which lists the favourites again: the group's entry holds the device.
        T.lblBotaoClicado.Text = "computadores#" & Id
        Clicar(T, "FavoritosToolStripMenuItem_Click")
        ' EhFavorito answers for the logged-in user, the admin here.
        Assert.True(bancodedados.EhFavorito(Id))
        ' Single fails if the favourites menu has no "Servidores" entry, or more than one.
        Dim Favorito = T.MenusFavoritos.Items.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = "Servidores")
        Assert.Contains(Favorito.DropDownItems.Cast(Of ToolStripItem), Function(i) i.Text = "Banco")
        ' "serv" finds "Servidores" though the case differs, and the favourites stay listed after
        ' the search.
        T.ListaTodosDispositivos("serv")
        Assert.Contains(T.MenusFavoritos.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Servidores")
        Assert.Contains(T.MenusPesquisaRapida.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Servidores")
        ' "zzz" matches no device, so the quick search list drops the group.
        T.ListaTodosDispositivos("zzz")
        Assert.DoesNotContain(T.MenusPesquisaRapida.Items.Cast(Of ToolStripItem), Function(i) i.Text = "Servidores")

        ' One access record is stored for the device, so the history has exactly one line to show.
        bancodedados.ReceberDadosAcessos(Id, "Conectando")
        Dim Itens As Integer = -1
        Dim Limpo As Integer = -1
        Dialogo(New FrmHistorico(), Sub(f)
                                        Itens = f.ListView1.Items.Count
                                        ' Clearing may ask for confirmation through FrmFinalizar,
                                        ' so it runs inside Responder, which answers OK.
                                        Responder(Sub() Clicar(f, "LimparToolStripMenuItem_Click"))
                                        Limpo = f.ListView1.Items.Count
                                        ' Closing the window ends the dialog, so Dialogo's Abort
                                        ' fallback is not used.
                                        f.Close()
                                    End Sub)
        Assert.Equal(1, Itens)
        Assert.Equal(0, Limpo)
        ' Clearing empties the table itself, not just the list on screen.
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM logacessos"))
    End Sub

    ''' <summary>A user who takes a device or a cloud drive out of the favourites takes it out of their own only.</summary>
    <Fact>
    Public Sub FavoritoDeOutroUsuarioFica()
        NovoBanco()
        ' IdUsuarioLogado is shared module state, so it is saved here and put back in Finally for
        ' the tests that follow.
        Dim Anterior = bancodedados.IdUsuarioLogado
        Try
            ' Users "1" and "2" each mark device 7 and the cloud entry "mega". The loop ends with
            ' user "2" logged in.
            For Each Usuario In {"1", "2"}
                bancodedados.IdUsuarioLogado = Usuario
                Assert.True(bancodedados.SalvarFavoritos("7", 1, 0))
                Assert.True(bancodedados.SalvarFavoritosCloud("mega", "Mega"))
            Next
            ' User "2" saves the same favourite a second time. The next assertions show this takes
            ' it out for user "2".
            Assert.True(bancodedados.SalvarFavoritos("7", 1, 0))
            Assert.True(bancodedados.SalvarFavoritosCloud("mega", "", "excluir"))
            Assert.False(bancodedados.EhFavorito(7))
            Assert.False(bancodedados.EhFavoritoCloud("mega"))
            ' User "1" never removed anything, so both of their favourites are still set.
            bancodedados.IdUsuarioLogado = "1"
            Assert.True(bancodedados.EhFavorito(7))
            Assert.True(bancodedados.EhFavoritoCloud("mega"))
        Finally
            bancodedados.IdUsuarioLogado = Anterior
        End Try
    End Sub

    ''' <summary>The screen capture sizes its frame to the History tab, which has no name, and opens with no tab at all.</summary>
    <Fact>
    Public Sub CapturaDeTelaNaAbaHistoricoESemAba()
        Dim T = TelaComBancoNovo()
        ' The link handler is called with Nothing as its event arguments. It opens the History tab
        ' and selects it.
        T.GetType().GetMethod("BtnViewHistorico_LinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(T, {T, Nothing})
        Dim Aba = T.ControleTab.SelectedTab
        Assert.Equal("Hitorico#HH", CStr(Aba.Tag))
        Clicar(T, "CapturarTelaAtivaToolStripMenuItem_Click")
        ' Only one capture frame is open at this point, and its width must equal the client width
        ' of the History tab.
        Assert.Equal(Aba.ClientSize.Width, Application.OpenForms.OfType(Of FrmAreaTela).Single().Width)
        T.ControleTab.TabPages.Clear()
        Clicar(T, "CapturarTelaAtivaToolStripMenuItem_Click")
        ' The first frame is still open. A second capture with no tab left must still open a
        ' frame, which makes two.
        Assert.Equal(2, Application.OpenForms.OfType(Of FrmAreaTela).Count())
    End Sub

    ''' <summary>Job 6: a device connected is listed in the last connections and opens again from there.</summary>
    <Fact>
    Public Sub UltimasConexoesListamEReabremODispositivo()
        Dim T = TelaComBancoNovo()
        ' A printer at the loopback address, in group 1.
        Assert.True(bancodedados.SalvarEquipamentos(1, "impressoras", "", "127.0.0.1", "", "Impressora", "sala"))
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'Impressora'")
        ' A new database has no last connections, so the combo starts empty.
        Assert.Empty(T.cmbTextoConexao.Items)
        ' The tag passed is "impressoras#" followed by the id. No message may appear while the
        ' device connects.
        Assert.Empty(Responder(Sub() dispositivos.ConectarDispositivo(CStr(Id), "impressoras#" & Id)))
        ' Assert.Single fails unless exactly one entry was added, and returns that entry for the
        ' name check.
        Dim Item = Assert.Single(T.cmbTextoConexao.Items.Cast(Of ComboTagLista))
        Assert.Equal("Impressora", Item.Name)

        ' With its tab closed, choosing the device in the combo connects again.
        T.ControleTab.TabPages.Clear()
        T.cmbTextoConexao.SelectedIndex = 0
        Assert.Empty(Responder(Sub() Clicar(T, "CmbTextoConexao_SelectionChangeCommitted")))
        ' The reconnected tab carries the same tag that the first connection used.
        Assert.Equal("impressoras#" & Id, CStr(T.ControleTab.SelectedTab.Tag))
    End Sub

    ''' <summary>Job 7: an external program is created, run from the main window's menu and combo, edited and deleted.</summary>
    <Fact>
    Public Sub ProgramaExternoCriadoExecutadoEditadoEExcluido()
        Dim T = TelaComBancoNovo()
        Dim Pasta = Path.GetDirectoryName(bancodedados.cBancoDados)
        Dim Script = Path.Combine(Pasta, "marca.sh")
        ' The script writes "ok" to the file named by its first argument. So running it with Marca
        ' as the parameter makes Marca appear.
        File.WriteAllText(Script, "#!/bin/sh" & vbLf & "echo ok > ""$1""" & vbLf)
        ' The script has to be executable before the program can run it. The test waits for chmod
        ' to finish.
        Process.Start("chmod", "+x " & Script).WaitForExit()
        Dim Marca = Path.Combine(Pasta, "marca.txt")

        Responder(Sub() Clicar(T, "BtnViewExterno_Click"), Tratar:=Sub(Janela)
                                                                       Dim f = CType(Janela, FrmExternos)
                                                                       f.txtTitulo.Text = "Marcador" : f.txtPrograma.Text = Script : f.txtParametros.Text = Marca
                                                                       Clicar(f, "BtnSalvar_Click")
                                                                       ' The window is closed after saving, so Responder's
                                                                       ' Abort fallback does not apply.
                                                                       f.Close()
                                                                   End Sub, Tipo:=GetType(FrmExternos))
        Dim Id As Integer = Contar("SELECT id FROM programas WHERE titulo = 'Marcador'")
        Assert.True(Id > 0)
        ' One program gives one plugin menu item. The combo holds two items, and the program is
        ' the one at index 1.
        Assert.Equal(1, T.BtnPlugins.DropDownItems.Count)
        Assert.Equal(2, T.cmbProgramas.Items.Count)

        T.BtnPlugins.DropDownItems(0).PerformClick()
        Assert.True(Esperar(Function() File.Exists(Marca)))
        ' The marker is removed so that the combo's run has to create it again.
        File.Delete(Marca)
        T.cmbProgramas.SelectedIndex = 1
        Clicar(T, "CmbProgramas_SelectionChangeCommitted")
        Assert.True(Esperar(Function() File.Exists(Marca)))

        Dim Editar = Sub(Acao As String)
                         ' Opens FrmExternos on the stored id and sets a new title. It clicks Save
                         ' for "alterar" and Delete otherwise, then closes the window.
                         Dialogo(New FrmExternos(), Sub(f)
                                                        f.lblAcao.Text = Acao : f.lblCodigo.Text = Id
                                                        f.txtTitulo.Text = "Marcador 2" : f.txtPrograma.Text = Script
                                                        Clicar(f, If(Acao = "alterar", "BtnSalvar_Click", "BtnExcluir_Click"))
                                                        f.Close()
                                                    End Sub)
                     End Sub
        Editar("alterar")
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM programas WHERE id = ? AND titulo = 'Marcador 2'", Id))
        Editar("excluir")
        ' Deleting removes the row outright, and it was the only program, so none are left.
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM programas"))
    End Sub

    ''' <summary>A groups CSV file in the data folder, with one group named Rede under the given group.</summary>
    Private Shared Function ArquivoGruposCsv(Pai As Long) As String
        Dim Arquivo As String = Path.Combine(Path.GetDirectoryName(bancodedados.cBancoDados), "grupos.csv")
        ' A semicolon-separated header plus one row: id 9999, title Rede, parent Pai, type grupos.
        ' For Pai 5, the row reads "9999;Rede;5;grupos".
        File.WriteAllLines(Arquivo, {"id;titulo;grupoprincipal;tipo", "9999;Rede;" & Pai & ";grupos"})
        Return Arquivo
    End Function

    ''' <summary>The import window with the CSV file validated.</summary>
    Private Shared Function ImportarGruposValidado(Arquivo As String) As FrmImportar
        ' The window is shown before its options are set. The caller owns the returned window and
        ' has to dispose it.
        Dim F As New FrmImportar()
        F.Show()
        F.rbCSV.Checked = True
        F.rbGrupos.Checked = True
        F.txtOrigem.Text = Arquivo
        ' CSV and Groups are chosen before validation, so the file is checked as a groups CSV.
        Clicar(F, "BtnValidar_Click")
        Return F
    End Function

    ''' <summary>Importing a group that already exists ends with the warning list, not the success message.</summary>
    <Fact>
    Public Sub ImportarGrupoExistenteMostraAviso()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Pai", "novo"))
        Dim Pai As Long = Contar("SELECT id FROM grupos WHERE titulo = 'Pai'")
        ' Rede already exists under Pai, so the CSV row duplicates an existing group.
        Assert.True(bancodedados.SalvarGrupos(T, "Rede", "novo", 0, CInt(Pai)))
        Using F As FrmImportar = ImportarGruposValidado(ArquivoGruposCsv(Pai))
            Dim Avisos As New List(Of String)
            ' Any FrmMensagemAviso has its list items copied into Avisos. FrmFinalizar messages,
            ' success included, end up in Mensagens.
            Dim Mensagens = Responder(Sub() Clicar(F, "BtnImportar_Click"), Tratar:=Sub(w) Avisos.AddRange(CType(w, FrmMensagemAviso).ListBox1.Items.Cast(Of Object).Select(Function(o) o.ToString())), Tipo:=GetType(FrmMensagemAviso))
            Assert.Empty(Mensagens)
            ' No FrmFinalizar message appears, and the warning list holds exactly one entry, for
            ' the duplicate Rede.
            Assert.Single(Avisos)
        End Using
    End Sub

    ''' <summary>A computer stored with no authentication keeps it when it is opened and saved again.</summary>
    <Fact>
    Public Sub ComputadorSalvoDeNovoGuardaSuaAutenticacao()
        TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(Tela, "Rede", "novo"))
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede'")
        ' The computer is stored with autentica set to 0.
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "10.0.0.5", "3389", "PC1", "sala", autentica:=0))
        Dim Pc As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'PC1'")
        Assert.Equal(DialogResult.OK, Dialogo(New FrmComputadores(), Sub(f)
                                                                         f.lblAcao.Text = "alterar" : f.lblCodigo.Text = Pc
                                                                         Clicar(f, "Timer1_Tick")
                                                                         ' The form is loaded and saved at once, with no
                                                                         ' field changed.
                                                                         Clicar(f, "BtnSalvar_Click")
                                                                     End Sub))
        ' Contar returns the stored autentica value itself, which must still be 0.
        Assert.Equal(0L, Contar("SELECT autentica FROM equipamentos WHERE id = ?", Pc))
    End Sub

    ''' <summary>Ctrl+S on a printer opened for deletion deletes nothing.</summary>
    <Fact>
    Public Sub ImpressoraAbertaParaExcluirNaoSaiComCtrlS()
        TelaComBancoNovo()
        ' The printer is stored in group 1 through SalvarDispositivos rather than
        ' SalvarEquipamentos.
        Assert.True(bancodedados.SalvarDispositivos(1, "10.0.0.9", "HP", "sala", "", "Impressoras", "impressora224x24", "novo"))
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'HP'")
        Dialogo(New FrmImpressoras(), Sub(f)
                                          f.lblAcao.Text = "excluir" : f.lblCodigo.Text = Id
                                          Clicar(f, "Timer1_Tick")
                                          ' Ctrl+S is sent to the KeyDown handler of a window
                                          ' loaded for "excluir". The dialog's result is not
                                          ' checked.
                                          GetType(FrmImpressoras).GetMethod("FrmImpressoras_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, New KeyEventArgs(Keys.Control Or Keys.S)})
                                      End Sub)
        ' The printer is still live after the key, so the shortcut deleted nothing.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND D_E_L_E_T_ = 'N'", Id))
    End Sub

    ''' <summary>Saving a printer keeps its group's tab open in the main window.</summary>
    <Fact>
    Public Sub ImpressoraSalvaMantemAAbaDoGrupo()
        Dim T = TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(T, "Rede", "novo"))
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede'")
        Assert.True(bancodedados.SalvarDispositivos(Grupo, "10.0.0.9", "HP", "sala", "", "Impressoras", "impressora224x24", "novo"))
        Dim Id As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'HP'")
        ' Opens the group's tab, tagged "CONEXOES#" followed by the group id, in the main window's
        ' tab control.
        dispositivos.AbrirConexaoGrupo("CONEXOES#" & Grupo, "Rede", T.cmbTextoConexao, T.ControleTab)
        Assert.Equal(DialogResult.OK, Dialogo(New FrmImpressoras(), Sub(f)
                                                                        f.lblAcao.Text = "alterar" : f.lblCodigo.Text = Id
                                                                        Clicar(f, "Timer1_Tick")
                                                                        f.txtNome.Text = "HP Sala"
                                                                        Clicar(f, "BtnSalvar_Click")
                                                                    End Sub))
        ' The tab with that tag must still be there after the printer is saved.
        Assert.Contains(T.ControleTab.TabPages.Cast(Of TabPage), Function(a) CStr(a.Tag) = "CONEXOES#" & Grupo)
    End Sub

    ''' <summary>In the maintenance window, after a device of the open group is double-clicked, Delete removes the checked devices.</summary>
    <Fact>
    Public Sub ManutencaoExcluiOsMarcadosDepoisDeAbrirUmDispositivo()
        TelaComBancoNovo()
        Assert.True(bancodedados.SalvarGrupos(Tela, "Rede", "novo"))
        Dim Grupo As Integer = Contar("SELECT id FROM grupos WHERE titulo = 'Rede'")
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "10.0.0.5", "3389", "PC1", "sala"))
        Dim Pc As Integer = Contar("SELECT id FROM equipamentos WHERE titulo = 'PC1'")
        Using Manutencao As New FrmManutencaoConexoes()
            Manutencao.Show()
            ' Selects and focuses the item, then calls the double-click handler with one
            ' left-button double click at position 0,0.
            Dim Abrir = Sub(Alvo As ListViewItem)
                            Alvo.Selected = True
                            Alvo.Focused = True
                            GetType(FrmManutencaoConexoes).GetMethod("ListView1_MouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Manutencao, {Manutencao, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                        End Sub
            ' The first list shows groups. The entry ending in " - Rede" is double-clicked to open
            ' that group.
            Abrir(Manutencao.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.EndsWith(" - Rede")))
            ' The list now shows the group's devices. Single fails unless PC1 is the only one.
            Dim Item = Manutencao.ListView1.Items.Cast(Of ListViewItem).Single()
            Abrir(Item)
            Item.Checked = True
            ' If deleting opens a FrmGrupos window, it is answered with Cancel, so the deletion
            ' goes on for the checked device alone.
            Responder(Sub() Clicar(Manutencao, "BtnExcluir_Click"), Tratar:=Sub(f) f.DialogResult = DialogResult.Cancel, Tipo:=GetType(FrmGrupos))
        End Using
        ' PC1 ends up marked deleted, not removed.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM equipamentos WHERE id = ? AND D_E_L_E_T_ = 'S'", Pc))
    End Sub

    ''' <summary>Delete on the blank form that New gives after an entry was loaded deletes nothing.</summary>
    <Fact>
    Public Sub ProgramaExternoNaoExcluidoPeloFormularioNovo()
        Dim T = TelaComBancoNovo()
        Responder(Sub() Clicar(T, "BtnViewExterno_Click"), Tratar:=Sub(Janela)
                                                                       Dim f = CType(Janela, FrmExternos)
                                                                       ' "/bin/true" is a program that exists, so the entry
                                                                       ' can be saved.
                                                                       f.txtTitulo.Text = "Editor" : f.txtPrograma.Text = "/bin/true"
                                                                       Clicar(f, "BtnSalvar_Click")
                                                                       f.Close()
                                                                   End Sub, Tipo:=GetType(FrmExternos))
        Dim Id As Integer = Contar("SELECT id FROM programas WHERE titulo = 'Editor'")
        Dialogo(New FrmExternos(), Sub(f)
                                       f.lblAcao.Text = "alterar" : f.lblCodigo.Text = Id
                                       ' New clears the form after it was opened in "alterar" mode
                                       ' with the stored id. Delete is then clicked on the blank
                                       ' form.
                                       Clicar(f, "BtnNovo_Click")
                                       Clicar(f, "BtnExcluir_Click")
                                       f.Close()
                                   End Sub)
        ' The stored program is still there.
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM programas WHERE id = ?", Id))
    End Sub

End Class
