Imports System.IO
Imports System.Net
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The cloud jobs, each opened the way the program opens it (dispositivos.ConectarCloud, the
''' Preferences window, the web versioning window), behind the cloud switches that stay off. MEGA and
''' Google Drive run on their stand-ins in a temporary folder, the product's cloud on the web service
''' stand-in (stubs/WebService, started here on a free port), FTP on the server named by
''' SYBEVAN_FTP_URL / SYBEVAN_FTP_USER / SYBEVAN_FTP_PASSWORD, Google's first sign-in on the sign-in
''' stand-in (stubs/GoogleSignIn, started here with the certificate named by SYBEVAN_GOOGLE_SIGNIN_PFX).
''' </summary>
Public Class CloudTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own folder
    ''' under the temp path, named with a fresh GUID, and Dispose deletes it with everything written
    ''' there: the database, the ini file, the MEGA and Drive folders, the web service's data and
    ''' the dropped files.
    ''' </summary>
    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-cloud-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The serving run of the web service that ServicoWeb starts; Dispose kills it and waits for it
    ''' to exit before the next test starts its own on the same port.
    ''' </summary>
    Private Servico As Process
    ''' <summary>
    ''' The Google sign-in process started by the first-sign-in test; Dispose kills it if it is
    ''' still running.
    ''' </summary>
    Private EntradaGoogle As Process
    ''' <summary>The program's state (settings, module fields, the language files beside the program), put back on Dispose.</summary>
    Private ReadOnly Estado As New EstadoDoPrograma(ComIdiomas:=True)
    ''' <summary>client_id.json written beside the program by this test, removed on Dispose.</summary>
    Private ClienteGoogle As String

    ''' <summary>
    ''' Points the program at files inside Pasta before any test runs: the MEGA and Google Drive
    ''' folders through environment variables, a new Jet database, and the ini file that Licensas
    ''' reads.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Pasta)
        Environment.SetEnvironmentVariable("MEGA_STANDIN_DIR", Path.Combine(Pasta, "mega"))
        Environment.SetEnvironmentVariable("GOOGLEDRIVE_STANDIN_DIR", Path.Combine(Pasta, "drive"))
        Dim arquivo As String = Path.Combine(Pasta, "banco.sybevan")
        bancodedados.cBancoDados = arquivo
        ' Engine Type 5 opens the file in the Jet 4.0 database format, through the same OLE DB
        ' provider the program uses.
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & arquivo & ";Jet OLEDB:Engine Type=5"
        ' The database is created and checked here, before any test calls SalvarNuvem,
        ' SalvarGrupos or the other saves that write to it.
        bancodedados.CheckBancoDados(arquivo)
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        ' The language of a new database, as the program takes it at its start (portugues-brasil.xml).
        SYBEVAN.Idiomas.Traduzir()
        ' The setting is zeroed before each test; Estado puts the program's settings back on
        ' Dispose.
        SYBEVAN.My.MySettings.Default.gEspacoTotal = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The cloud tabs opened here close with their screens (and the screens' timers).
        For Each aba In SYBEVAN.My.MyProject.Forms.FrmTelaInicial.ControleTab.TabPages.Cast(Of TabPage)().Where(Function(t) CStr(t.Tag).StartsWith("#")).ToList()
            aba.Dispose()
        Next
        ' Dispose runs in order: tabs first, so their timers stop, then the processes, then the
        ' client file and the program state, and the temporary folder last, once nothing holds
        ' files in it.
        If Servico IsNot Nothing AndAlso Not Servico.HasExited Then Servico.Kill()
        ' The next test's stand-in takes the same port.
        Servico?.WaitForExit()
        If EntradaGoogle IsNot Nothing AndAlso Not EntradaGoogle.HasExited Then EntradaGoogle.Kill()
        ' ClienteGoogle is set only when ContaGoogle wrote the file itself, so a client_id.json
        ' that was already beside the program is left in place.
        If ClienteGoogle IsNot Nothing Then File.Delete(ClienteGoogle)
        Estado.Dispose()
        Directory.Delete(Pasta, True)
    End Sub

    ''' <summary>Runs corpo while a timer answers each modal window (MsgBox, dialogs) with responder, once its own start-up has run.</summary>
    Private Shared Sub ComDialogos(responder As Action(Of Form), corpo As Action)
        ' Each form is answered only once, even though the timer finds it again on every tick
        ' until it closes.
        Dim vistos As New List(Of Form)
        ' This is a Windows Forms timer, so Tick runs on the UI thread only while a message loop
        ' pumps. That happens while corpo is blocked inside a modal ShowDialog or MsgBox, which is
        ' how dialogs opened by corpo get answered.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' OpenForms is copied because responder can close forms, and
                                   ' closing one changes OpenForms during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Pronta(f) AndAlso Not vistos.Contains(f) Then
                                           vistos.Add(f)
                                           responder(f)
                                       End If
                                   Next
                               End Sub
            t.Start()
            corpo()
            ' If corpo throws, Stop is skipped, but the Using block still disposes the timer.
            t.Stop()
        End Using
    End Sub

    ''' <summary>Answers Yes to questions, fills the new-folder dialog with nome and the rename box with resumo.txt.</summary>
    Private Shared Function Confirmar(nome As String) As Action(Of Form)
        Return Sub(f)
                   ' The input box is matched by its exact type being the base Form class and by
                   ' its caption, so derived program windows that happen to share the caption are
                   ' not caught.
                   If f.GetType() Is GetType(Form) AndAlso f.Text = "Renomear" Then
                       ' VB's InputBox.
                       f.Controls.OfType(Of TextBox)().Single().Text = "resumo.txt"
                       f.DialogResult = DialogResult.OK
                   ElseIf TypeOf f Is FrmCriarPasta Then
                       DirectCast(f, FrmCriarPasta).TxtNovaPasta.Text = nome
                       ' Clicking OK lets FrmCriarPasta run its own handler with the name, as a
                       ' user's click would.
                       DirectCast(f, FrmCriarPasta).BtnOk.PerformClick()
                   ElseIf f.GetType().Name = "MessageBoxForm" Then
                       ' MessageBoxForm is matched by type name. Yes confirms deletions and other
                       ' questions; a plain message box closes with it as well.
                       f.DialogResult = DialogResult.Yes
                   Else
                       ' Any other ready window is closed with OK, which ends it when it is shown
                       ' modally.
                       f.DialogResult = DialogResult.OK
                   End If
               End Sub
    End Function

    Private Shared Sub Chamar(alvo As Object, metodo As String, ParamArray args As Object())
        ' Event handlers are private, so they are found by name among instance members. An
        ' exception they throw arrives wrapped in a TargetInvocationException.
        alvo.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(alvo, args)
    End Sub

    ''' <summary>What showing the main window does for the form in a tab: its Load runs.</summary>
    Private Shared Sub Carregar(f As Form)
        ' Forms hosted in a tab are never shown here, so their Load handler, which signs in and
        ' fills the lists, only runs when OnLoad is raised directly.
        GetType(Form).GetMethod("OnLoad", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {EventArgs.Empty})
    End Sub

    Private Shared Function Soltar(ParamArray arquivos As String()) As DragEventArgs
        ' The drop carries the paths in the FileDrop format, which the drag-drop handlers read,
        ' with Copy as both the allowed and the chosen effect.
        Dim dados As New DataObject(DataFormats.FileDrop, arquivos)
        Return New DragEventArgs(dados, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
    End Function

    Private Function Arquivo(nome As String, tamanho As Integer) As String
        Dim caminho = Path.Combine(Pasta, nome)
        ' Every byte has the same value, so the file is exactly tamanho bytes long; this is what
        ' the quota checks count, for example 1500 bytes becoming 1.46 KB.
        File.WriteAllBytes(caminho, Enumerable.Repeat(CByte(65), tamanho).ToArray())
        Return caminho
    End Function

    Private Shared Function AbrirNuvem(Of T As Form)(tipo As String) As T
        ' Relies on ConectarCloud leaving the new cloud tab selected, and on that tab holding
        ' exactly one screen of type T. Single throws otherwise.
        dispositivos.ConectarCloud(tipo, tipo)
        Dim aba As TabPage = SYBEVAN.My.MyProject.Forms.FrmTelaInicial.ControleTab.SelectedTab
        Dim tela As T = aba.Controls.OfType(Of T)().Single()
        Carregar(tela)
        Return tela
    End Function

    Private Shared Function Itens(lista As ListView) As String()
        ' Names are returned in the list's current order; tests that do not depend on the order
        ' sort them first.
        Return lista.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Sub Selecionar(lista As ListView, texto As String)
        ' The list keeps a selection once its window exists, as it does on screen.
        Dim janela = lista.Handle
        ' Earlier selections are cleared, so the handler called next acts on this one item only.
        ' Single throws if the name is missing or appears twice.
        lista.SelectedItems.Clear()
        Dim item = lista.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = texto)
        item.Selected = True
        item.Focused = True
    End Sub

    ''' <summary>Google sign-in with the token a former sign-in left (no network): client_id.json beside the program, the token in the profile (none for a first sign-in).</summary>
    Private Sub ContaGoogle(Optional comToken As Boolean = True)
        ' client_id.json is only written when absent, so a real client file beside the program is
        ' never overwritten.
        Dim clientId = Path.Combine(Application.StartupPath, "client_id.json")
        If Not File.Exists(clientId) Then
            ClienteGoogle = clientId
            File.WriteAllText(clientId, "{""installed"":{""client_id"":""sybevan.apps.googleusercontent.com"",""client_secret"":""segredo"",""auth_uri"":""https://accounts.google.com/o/oauth2/auth"",""token_uri"":""https://oauth2.googleapis.com/token"",""redirect_uris"":[""http://localhost""]}}")
        End If
        ' ArquivoCredencial is built with backslashes. The slashes are turned around so the path
        ' works where the tests start processes through mono.
        Dim token = FuncoesGoogle.ArquivoCredencial.Replace("\", "/")
        Directory.CreateDirectory(Path.GetDirectoryName(token))
        ' Any token left by an earlier test is removed, so every test starts from the state it
        ' asks for. File.Delete does nothing when the file is missing.
        File.Delete(token)
        If Not comToken Then Return
        ' Issued is set to now and expires_in to 3599 seconds, so the stored access token still
        ' reads as valid for about an hour and no refresh over the network is needed.
        File.WriteAllText(token, "{""access_token"":""acesso"",""token_type"":""Bearer"",""expires_in"":3599,""refresh_token"":""renovar"",""scope"":""https://www.googleapis.com/auth/drive"",""Issued"":""" & DateTime.Now.ToString("o") & """,""IssuedUtc"":""" & DateTime.UtcNow.ToString("o") & """}")
    End Sub

    ''' <summary>The build output of the stand-in in stubs/pasta.</summary>
    Private Shared Function Substituto(pasta As String, exe As String) As String
        Dim raiz = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Climbs up from the test output folder until it reaches the directory that holds
        ' stubs/pasta, which is the repository root.
        While Not Directory.Exists(Path.Combine(raiz.FullName, "stubs", pasta))
            raiz = raiz.Parent
        End While
        ' Expects the helper to have been built as a Debug net48 project, at its standard output
        ' path.
        Return Path.Combine(raiz.FullName, "stubs", pasta, "bin", "Debug", "net48", exe)
    End Function

    Private Shared Function Aberta(host As String, porta As Integer) As Boolean
        Try
            ' A TCP connection that succeeds shows something is listening. Any failure returns
            ' False, so Esperar can poll this until the server is up.
            Using c As New Sockets.TcpClient(host, porta)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Starts the web service stand-in with one account where the program's settings point (WebLinkSecure); returns its key.</summary>
    Private Function ServicoWeb(email As String, senha As String, quota As Long) As String
        ' SYBEVAN_WEBSERVICE_EXE, when set, overrides the built helper; the two-argument If takes
        ' the first value unless it is Nothing.
        Dim exe = If(Environment.GetEnvironmentVariable("SYBEVAN_WEBSERVICE_EXE"), Substituto("WebService", "SybevanWebService.exe"))
        Dim dados = Path.Combine(Pasta, "web")
        ' The first run only adds the account with its quota in bytes, for example 4000, and
        ' exits. The test waits for it so that the data exists before the serving run starts.
        Dim criar = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --data """ & dados & """ --add-user " & email & " " & senha & " " & quota) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim saida = criar.StandardOutput.ReadToEnd()
        criar.WaitForExit()
        ' The key is the last space-separated word of what the add-user run prints.
        Dim chave = saida.Trim().Split(" "c).Last()
        ' The port is taken from the WebLinkSecure setting, so the program's own calls reach this
        ' process without any change to its settings.
        Dim porta = New Uri(SYBEVAN.My.MySettings.Default.WebLinkSecure).Port
        Servico = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --port " & porta & " --data """ & dados & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Its first line says it listens.
        Assert.StartsWith("SYBEVAN web service stand-in on http://127.0.0.1:" & porta, Servico.StandardOutput.ReadLine())
        Return chave
    End Function

    <Fact>
    Public Sub MegaEntraComAContaDasPreferenciasCriaEnviaBuscaEApaga()
        ' Saves a MEGA account in the database with the password encrypted the way the program
        ' stores it; the screens opened below sign in with it.
        Assert.True(bancodedados.SalvarNuvem(New Form, "megadrive", "mega@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), "", "alterar", 5, ""))
        ComDialogos(Confirmar("Documentos"),
            Sub()
                ' A click on the MEGA button of the Cloud Drive App tab (its switch on) opens the screen.
                Licensas.lCloudMega = True
                Dim principal = SYBEVAN.My.MyProject.Forms.FrmTelaInicial
                principal.AtualizarListagem("")
                ' The Cloud Drive App group is found by its Tag, ignoring case.
                Dim nuvens = principal.TreeView1.Nodes.Cast(Of TreeNode)().Single(Function(n) CStr(n.Tag).ToLower().Contains("clouddriveapp"))
                dispositivos.AbrirConexaoGrupo(nuvens.Tag, nuvens.Text, principal.cmbTextoConexao, principal.ControleTab)
                Clique(CType(principal.ControleTab.SelectedTab.Controls.Find("BtnMega", True).Single(), PainelButton).Button1)
                Dim mega = principal.ControleTab.SelectedTab.Controls.OfType(Of frmMegaUpload)().Single()
                Carregar(mega)
                ' The toolbar is enabled once the Load-time sign-in and listing have finished.
                Esperar(Function() mega.ToolStrip1.Enabled)
                Assert.EndsWith(": 20.00 GB", mega.LblTotalQuota.Text)

                mega.btnCriarPasta.PerformClick()
                ' 1500 bytes over 1024 is about 1.4648, which the used-quota label rounds to 1.46
                ' KB.
                Chamar(mega, "ListView1_DragDrop", mega.ListView1, Soltar(Arquivo("notas.txt", 1500)))
                Assert.Equal({"Documentos", "notas.txt"}, Itens(mega.ListView1).OrderBy(Function(n) n).ToArray())
                Assert.EndsWith(": 1.46 KB", mega.LblUsedQuota.Text)
                ' The folder's Tag is kept so that the search below can be checked against the
                ' folder it opens.
                Dim documentos = mega.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Documentos").Tag

                Selecionar(mega.ListView1, "notas.txt")
                ' Removal sends the file to the trash, so the trash view shows it.
                Chamar(mega, "BtnRemover_Click", mega.BtnRemover, EventArgs.Empty)
                Assert.Equal({"Documentos"}, Itens(mega.ListView1))
                mega.btnLixeira.PerformClick()
                Assert.Equal({"notas.txt"}, Itens(mega.ListView1))

                mega.txtPesquisar.Text = "Documentos"
                ' Searching for a folder's name opens that folder: the current folder's Tag
                ' becomes the folder's own Tag, and the new folder is empty.
                Chamar(mega, "BtnProcurar_Click", mega.BtnProcurar, EventArgs.Empty)
                Assert.Equal(documentos, mega.lblPastaAtual.Tag)
                Assert.Equal(0, mega.ListView1.Items.Count)

                ' The view mode chosen on one screen carries over to a MEGA screen opened
                ' afterwards.
                mega.btnVisualizarLista.PerformClick()
                Dim outra = AbrirNuvem(Of frmMegaUpload)("mega")
                Assert.Equal(View.List, outra.ListView1.View)
            End Sub)
    End Sub

    <Fact>
    Public Sub SybevanCloudEntraListaCriaPastaEnviaERecusaOQueNaoCabe()
        ' A 4000-byte quota is shown as 4000 / 1024 ≈ 3.906, which rounds to 3.91 KB.
        Dim chave = ServicoWeb("nuvem@teste.example", "segredo", 4000)
        Assert.True(bancodedados.SalvarNuvem(New Form, "gcrdrive", "nuvem@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), bancodedados.Encriptacao.EncryptData(chave), "alterar", 2, ""))
        Dim recusas As New List(Of String)
        ComDialogos(Sub(f)
                        ' Message box captions are collected to count refusals; every window is
                        ' then answered as Confirmar does, creating the folder Contratos.
                        If f.GetType().Name = "MessageBoxForm" Then recusas.Add(f.Text)
                        Confirmar("Contratos")(f)
                    End Sub,
            Sub()
                Dim nuvem = AbrirNuvem(Of FrmSybevanCloud)("sybevan")
                Esperar(Function() nuvem.ToolStrip1.Enabled)
                Assert.True(nuvem.ToolStrip1.Enabled)
                Assert.EndsWith(": 3.91 KB", nuvem.LblTotalQuota.Text)

                nuvem.btnCriarPasta.PerformClick()
                Chamar(nuvem, "ListView1_DragDrop", nuvem.ListView1, Soltar(Arquivo("pequeno.txt", 1000)))
                Assert.Equal({"Contratos", "pequeno.txt"}, Itens(nuvem.ListView1))
                ' 1000 bytes is under 1024, so the size stays in bytes.
                Assert.EndsWith(": 1000 bytes", nuvem.LblUsedQuota.Text)
                Assert.Empty(recusas)

                ' The space check refuses a file that does not fit what is left.
                Chamar(nuvem, "ListView1_DragDrop", nuvem.ListView1, Soltar(Arquivo("grande.txt", 3500)))
                Assert.Equal({"Contratos", "pequeno.txt"}, Itens(nuvem.ListView1))
                Assert.Single(recusas)

                ' A partial name matches: "peq" finds pequeno.txt only.
                nuvem.TxtPesquisar.Text = "peq"
                Chamar(nuvem, "BtnProcurar_Click", nuvem.BtnProcurar, EventArgs.Empty)
                Assert.Equal({"pequeno.txt"}, Itens(nuvem.ListView1))
            End Sub)
    End Sub

    <Fact>
    Public Sub MegaLimparLixeiraNumaPastaComumNaoApagaNada()
        Assert.True(bancodedados.SalvarNuvem(New Form, "megadrive", "mega@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), "", "alterar", 5, ""))
        ComDialogos(Confirmar("Documentos"),
            Sub()
                Dim mega = AbrirNuvem(Of frmMegaUpload)("mega")
                Esperar(Function() mega.ToolStrip1.Enabled)
                mega.btnCriarPasta.PerformClick()
                Chamar(mega, "ListView1_DragDrop", mega.ListView1, Soltar(Arquivo("notas.txt", 100)))
                Selecionar(mega.ListView1, "notas.txt")
                Chamar(mega, "BtnRemover_Click", mega.BtnRemover, EventArgs.Empty)
                mega.btnLixeira.PerformClick()
                Assert.Equal({"notas.txt"}, Itens(mega.ListView1))

                ' Back at the start folder, the clear-trash command is still enabled.
                mega.BtnHome.PerformButtonClick()
                Assert.True(mega.btnLimparLixeira.Enabled)
                Chamar(mega, "BtnLimparLixeira_Click", mega.btnLimparLixeira, EventArgs.Empty)
                mega.BtnHome.PerformButtonClick()
                ' After the clear, the start folder still lists Documentos.
                Assert.Equal({"Documentos"}, Itens(mega.ListView1))
            End Sub)
    End Sub

    <Fact>
    Public Sub MegaEnvioQueFalhaNoMeioNaoDeixaASessaoAberta()
        Assert.True(bancodedados.SalvarNuvem(New Form, "megadrive", "mega@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), "", "alterar", 5, ""))
        ' The name is empty because no folder is created in this test.
        ComDialogos(Confirmar(""),
            Sub()
                Dim mega = AbrirNuvem(Of frmMegaUpload)("mega")
                Esperar(Function() mega.ToolStrip1.Enabled)
                ' The second file is gone by the time it is sent.
                Chamar(mega, "ListView1_DragDrop", mega.ListView1, Soltar(Arquivo("notas.txt", 100), Path.Combine(Pasta, "sumiu.txt")))
                ' The file that did upload is listed, and the screen can still list after the
                ' failed upload.
                Assert.Equal({"notas.txt"}, Itens(mega.ListView1))
            End Sub)
    End Sub

    <Fact>
    Public Sub SybevanCloudMoveParaAPastaEscolhida()
        Dim chave = ServicoWeb("nuvem@teste.example", "segredo", 4000)
        Assert.True(bancodedados.SalvarNuvem(New Form, "gcrdrive", "nuvem@teste.example", bancodedados.Encriptacao.EncryptData("segredo"), bancodedados.Encriptacao.EncryptData(chave), "alterar", 2, ""))
        ComDialogos(Sub(f)
                        If TypeOf f Is FrmSybevanMover Then
                            Dim mover = DirectCast(f, FrmSybevanMover)
                            ' The move dialog's tree is expected to have one root whose children
                            ' include the folder Contratos.
                            mover.TreeView1.SelectedNode = mover.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Contratos")
                            mover.btnMover.PerformClick()
                        Else
                            Confirmar("Contratos")(f)
                        End If
                    End Sub,
            Sub()
                Dim nuvem = AbrirNuvem(Of FrmSybevanCloud)("sybevan")
                Esperar(Function() nuvem.ToolStrip1.Enabled)
                nuvem.btnCriarPasta.PerformClick()
                Chamar(nuvem, "ListView1_DragDrop", nuvem.ListView1, Soltar(Arquivo("pequeno.txt", 1000)))
                Selecionar(nuvem.ListView1, "pequeno.txt")
                Chamar(nuvem, "MoverToolStripMenuItem_Click", nuvem.MoverToolStripMenuItem, EventArgs.Empty)
                Assert.Equal({"Contratos"}, Itens(nuvem.ListView1))
                ' The move is checked on disk, in the web service's data folder under the account
                ' key.
                Assert.True(File.Exists(Path.Combine(Pasta, "web", "cloud", chave, "Contratos", "pequeno.txt")))
            End Sub)
    End Sub

    <Fact>
    Public Sub GoogleDriveOrdenaPeloTamanho()
        ContaGoogle()
        Using drive As New FrmDrive
            ' Reading Handle creates the list's window, as showing the form would.
            Dim janela = drive.ListView1.Handle
            ' As FuncoesGoogle lists files: the size, written by FormataSize, in column 3.
            For Each linha In {("grande", 2 * 1024.0 ^ 3), ("medio", 500 * 1024.0 ^ 2), ("pequeno", 3 * 1024.0), ("minimo", 512.0)}
                drive.ListView1.Items.Add(linha.Item1).SubItems.AddRange({"TXT", "", FuncoesGoogle.FormataSize(linha.Item2), ""})
            Next
            ' Column index 3 is the fourth column, where FormataSize's text was placed. The first
            ' click sorts in ascending order and the second in descending order.
            Chamar(drive, "ListView1_ColumnClick", drive.ListView1, New ColumnClickEventArgs(3))
            Assert.Equal({"minimo", "pequeno", "medio", "grande"}, Itens(drive.ListView1))
            Chamar(drive, "ListView1_ColumnClick", drive.ListView1, New ColumnClickEventArgs(3))
            Assert.Equal({"grande", "medio", "pequeno", "minimo"}, Itens(drive.ListView1))
        End Using
    End Sub

    <Fact>
    Public Sub GoogleDriveEntraMostraACotaCriaEnviaRenomeiaELevaALixeiraERestaura()
        ContaGoogle()
        ComDialogos(Confirmar("Fotos"),
            Sub()
                Dim drive = AbrirNuvem(Of FrmDrive)("googledrive")
                ' The screen has finished loading when the current folder is the Drive root.
                Esperar(Function() CStr(drive.lblPastaAtual.Tag) = "root")
                Assert.EndsWith(": 15.00 GB", drive.LblTotalQuota.Text)

                drive.btnCriarPasta.PerformClick()
                Chamar(drive, "ListView1_DragDrop", drive.ListView1, Soltar(Arquivo("relatorio.txt", 2048)))
                Assert.Equal({"Fotos", "relatorio.txt"}, Itens(drive.ListView1))

                Selecionar(drive.ListView1, "relatorio.txt")
                ' The rename uses the input box, which Confirmar fills with resumo.txt.
                Chamar(drive, "BtnRenomear_Click", drive.btnRenomear, EventArgs.Empty)
                Assert.Equal({"Fotos", "resumo.txt"}, Itens(drive.ListView1))

                Selecionar(drive.ListView1, "resumo.txt")
                Chamar(drive, "BtnExcluirLixeira_Click", drive.btnExcluirLixeira, EventArgs.Empty)
                Assert.Equal({"Fotos"}, Itens(drive.ListView1))
                drive.btnLixeira.PerformClick()
                Assert.Equal({"resumo.txt"}, Itens(drive.ListView1))
                Selecionar(drive.ListView1, "resumo.txt")
                ' Once the file is restored the trash is empty, and the start folder lists it
                ' again.
                Chamar(drive, "BtnRestaurarArquivo_Click", drive.btnRestaurarArquivo, EventArgs.Empty)
                Assert.Empty(Itens(drive.ListView1))
                drive.btnHome.PerformButtonClick()
                Assert.Equal({"Fotos", "resumo.txt"}, Itens(drive.ListView1))
            End Sub)
    End Sub

    <Fact>
    Public Sub GooglePrimeiraEntradaPeloNavegadorAtivaAContaNasPreferencias()
        Dim pfx = Environment.GetEnvironmentVariable("SYBEVAN_GOOGLE_SIGNIN_PFX")
        ' The test fails at once, with this message, when the certificate is not named.
        Assert.False(String.IsNullOrEmpty(pfx), "SYBEVAN_GOOGLE_SIGNIN_PFX names the certificate of the sign-in stand-in (accounts.google.com and oauth2.googleapis.com on 127.0.0.1, .ci/run)")
        ContaGoogle(comToken:=False)
        EntradaGoogle = Process.Start(New ProcessStartInfo("mono", """" & Substituto("GoogleSignIn", "GoogleSignIn.exe") & """ --pfx """ & pfx & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Waits until something accepts connections on port 443 under Google's sign-in host name.
        Esperar(Function() Aberta("accounts.google.com", 443))
        ' Google's address answers here over a certificate this machine trusts; else the sign-in would wait for the browser forever.
        Dim resposta = WebExceptionStatus.Success
        Try
            ' A ProtocolError means an HTTP error response came back over an accepted TLS channel.
            ' A certificate problem would give another status, so the assert checks the
            ' certificate before the sign-in starts.
            WebRequest.Create("https://accounts.google.com/o/oauth2/v2/auth").GetResponse().Close()
        Catch ex As WebException
            resposta = ex.Status
        End Try
        Assert.Equal(WebExceptionStatus.ProtocolError, resposta)
        ' The user's browser, which xdg-open starts: it follows the sign-in page's answer back to the program.
        Environment.SetEnvironmentVariable("BROWSER", "curl -sfL -o /dev/null")
        ComDialogos(Confirmar(""),
            Sub()
                Dim pref As New FrmPrefrencias
                Carregar(pref)
                Chamar(pref, "BtnGoogleAtivar_Click", pref.BtnGoogleAtivar, EventArgs.Empty)
                Assert.Equal("10061", pref.BtnGoogleAtivar.Tag)
                Assert.EndsWith(": 15.00 GB", pref.LblGoogleTotal.Text)
            End Sub)
        ' The sign-in stored a token file that holds a refresh token, replacing the one
        ' ContaGoogle deleted.
        Assert.Contains("""refresh_token""", File.ReadAllText(FuncoesGoogle.ArquivoCredencial.Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub PreferenciasSalvamTestamEMostramACotaDasContas()
        ' A quota of 1073741824 bytes is 1024³, shown as 1.00 GB in total and 1.00 GB available
        ' while nothing has been used.
        Dim chave = ServicoWeb("pref@teste.example", "segredo", 1073741824)
        ComDialogos(Confirmar(""),
            Sub()
                Dim pref As New FrmPrefrencias
                Carregar(pref)

                ' The title label is set to the same account kinds SalvarNuvem is given elsewhere
                ' in this class, megadrive here and gcrdrive below, before each save.
                pref.LblTituloNuvem.Text = "megadrive"
                pref.TxtCloudMegaUsuario.Text = "pref@teste.example"
                pref.TxtCloudMegaSenha.Text = "segredo"
                Chamar(pref, "BtnSalvarMega_Click", pref.BtnSalvarMega, EventArgs.Empty)
                Assert.EndsWith(": 20.00 GB", pref.LblTotalQuota.Text)
                ' After a MEGA save, the recovery key box is no longer empty.
                Assert.NotEqual("", pref.TxtMegaRecoveryKey.Text)

                pref.LblTituloNuvem.Text = "gcrdrive"
                pref.TxtCloudSYBEVANUsuario.Text = "pref@teste.example"
                pref.TxtCloudSYBEVANSenha.Text = "segredo"
                pref.TxtCloudSYBEVANChave.Text = chave
                Chamar(pref, "BtnSalvarSYBEVAN_Click", pref.BtnSalvarSYBEVAN, EventArgs.Empty)
                Chamar(pref, "BtnSybevanInfo_Click", pref.BtnSybevanInfo, EventArgs.Empty)
                Assert.EndsWith(": 1.00 GB", pref.LblSybevanTotal.Text)
                Assert.EndsWith(": 0 bytes", pref.LblSybevanUsado.Text)
                Assert.EndsWith(": 1.00 GB", pref.LblSybevanDisponivel.Text)

                ' The cloud screens sign in with what was saved.
                Dim mega = AbrirNuvem(Of frmMegaUpload)("mega")
                Assert.Equal("pref@teste.example", bancodedados.NomeDeUsuarioMega)
                Dim nuvem = AbrirNuvem(Of FrmSybevanCloud)("sybevan")
                Assert.Equal(chave, bancodedados.ChaveDeUsuarioSybevan)
            End Sub)
    End Sub

    <Fact>
    Public Sub AtualizarWebBaixaGruposDoFtpComUsuarioESenhaEAtualizaOGrupo()
        Dim ftp = Environment.GetEnvironmentVariable("SYBEVAN_FTP_URL")
        Dim usuario = Environment.GetEnvironmentVariable("SYBEVAN_FTP_USER")
        Dim senha = Environment.GetEnvironmentVariable("SYBEVAN_FTP_PASSWORD")
        Assert.False(String.IsNullOrEmpty(ftp), "SYBEVAN_FTP_URL, SYBEVAN_FTP_USER and SYBEVAN_FTP_PASSWORD name the FTP server")
        ContaGoogle()
        ' Creates the group whose title the FTP file then changes.
        Assert.True(bancodedados.SalvarGrupos(New Form, "Servidores", "novo"))
        ' Scans ids 1 to 20 for the new group's id; First throws if none of them has that title.
        Dim id = Enumerable.Range(1, 20).First(Function(i) bancodedados.NomeGrupo(i) = "Servidores")
        ' A new name on every run keeps runs that share the FTP server from reading each other's
        ' files.
        Dim nome = "GRUPOS-" & Guid.NewGuid().ToString("N") & ".xml"
        Dim envio = DirectCast(WebRequest.Create(ftp.TrimEnd("/"c) & "/" & nome), FtpWebRequest)
        envio.Method = WebRequestMethods.Ftp.UploadFile
        envio.Credentials = New NetworkCredential(usuario, senha)
        ' The XML holds one group with the same id as the local group and a new title; the import
        ' must update that group.
        Dim xml = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><GRUPOS><grupos><id>" & id & "</id><grupoprincipal>0</grupoprincipal><titulo>Servidores Web</titulo><tipo>grupo</tipo></grupos></GRUPOS>")
        Using corpo = envio.GetRequestStream()
            corpo.Write(xml, 0, xml.Length)
        End Using
        ' The upload is only complete once the server's response has been read.
        envio.GetResponse().Close()

        Dim avisos As New List(Of Form)
        ComDialogos(Sub(f)
                        avisos.Add(f)
                        Confirmar("")(f)
                    End Sub,
            Sub()
                Dim web As New FrmAtualizarWeb
                Carregar(web)
                web.TxtUrlGruposFtp.Text = ftp.TrimEnd("/"c) & "/" & nome
                web.TxtUsuario.Text = usuario
                web.TxtSenha.Text = senha
                Chamar(web, "BtnImportarGrupoFtp_Click", web.BtnImportarGrupoFtp, EventArgs.Empty)
                ' Exactly one group row is loaded from the FTP file, not counting the grid's empty
                ' row for new entries.
                Assert.Equal(1, web.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
                Chamar(web, "BtnImportar_Click", web.btnImportar, EventArgs.Empty)
            End Sub)
        Assert.Equal("Servidores Web", bancodedados.NomeGrupo(id))
        ' The grid's empty new row brings no error list.
        Assert.DoesNotContain(avisos, Function(f) TypeOf f Is FrmMensagemAviso)
    End Sub

    ''' <summary>URLs edited in the web versioning window and saved before any download are saved, under the stored source.</summary>
    <Fact>
    Public Sub AtualizarWebSalvaUrlsEditadasSemBaixarAntes()
        ContaGoogle()
        Dim web As New FrmAtualizarWeb
        Carregar(web)
        web.TxtUrlGrupos.Text = "http://127.0.0.1/GRUPOS.xml"
        web.TxtUrlEquipamentos.Text = "http://127.0.0.1/EQUIPAMENTOS.xml"
        Chamar(web, "BtnSalvar_Click", web.BtnSalvar, EventArgs.Empty)
        ' Settings are read back from the database, so the checks below see what was stored and
        ' not values left in memory.
        bancodedados.ConsultarConfiguracoes()
        Assert.Equal("web", bancodedados.DestinoXmlWeb)
        Assert.Equal("http://127.0.0.1/GRUPOS.xml", bancodedados.UrlXmlGrupos)
        Assert.Equal("http://127.0.0.1/EQUIPAMENTOS.xml", bancodedados.UrlXmlEquipamentos)
    End Sub

    ''' <summary>A Drive link with nothing after the file ID shows its error in a message, as a bad web or FTP link does.</summary>
    <Fact>
    Public Sub AtualizarWebComLinkDoDriveSemBarraMostraOErro()
        ContaGoogle()
        Dim mensagens As New List(Of Form)
        ComDialogos(Sub(f)
                        mensagens.Add(f)
                        Confirmar("")(f)
                    End Sub,
            Sub()
                Dim web As New FrmAtualizarWeb
                Carregar(web)
                web.TxtUrlGruposGoogle.Text = "https://drive.google.com/file/d/ABC"
                ' The link has nothing after the file ID; the import is expected to report this in
                ' a message box and not fail silently.
                Chamar(web, "BtnImportarGrupoGoogle_Click", web.BtnImportarGrupoGoogle, EventArgs.Empty)
            End Sub)
        Assert.Contains(mensagens, Function(f) f.GetType().Name = "MessageBoxForm")
    End Sub

End Class
