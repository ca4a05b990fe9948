Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' Device connections, media and the smaller screens of the main window, each through the
''' program's own code (under Xvfb). The tests share the program's module state, so they run one
''' after another in one collection.
''' </summary>
<Collection("TelasDispositivos")>
Public Class TelasDispositivosTests
    Implements IDisposable

    Private Shared ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-telas-" & Process.GetCurrentProcess().Id)
    Private ReadOnly Estado As New EstadoDoPrograma()

    Public Sub Dispose() Implements IDisposable.Dispose
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>A fresh program database and INI file in a temporary folder, made by the program's own code.</summary>
    Private Shared Sub NovoBanco()
        Directory.CreateDirectory(Pasta)
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        Dim Arquivo As String = Path.Combine(Pasta, Guid.NewGuid().ToString("N") & ".sybevan")
        bancodedados.cBancoDados = Arquivo
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & Arquivo & ";Jet OLEDB:Engine Type=5"
        bancodedados.CheckBancoDados(Arquivo)
    End Sub

    ''' <summary>Adds one equipamentos row with id 7 through the program's own save.</summary>
    Private Shared Function NovoEquipamento(Tipo As String, Endereco As String, Optional PortaRdp As String = "", Optional Telnet As String = "0", Optional PortaTelnet As String = "", Optional LinhaTelnet As String = "") As Integer
        Assert.True(bancodedados.SalvarEquipamentos(1, Tipo, "", Endereco, PortaRdp, "Teste " & Tipo, "sala", "casa", "admin", "", altura:=600, largura:=800, portatelnet:=PortaTelnet, linhatelnet:=LinhaTelnet, telnet:=Telnet, ID:=7))
        Return 7
    End Function

    ''' <summary>
    ''' Runs the action and answers every modal window it opens (FrmFinalizar, MsgBox, file
    ''' dialogs) with the given result; returns the messages (or window titles) shown.
    ''' </summary>
    Private Shared Function Responder(Acao As Action, Optional Resposta As DialogResult = DialogResult.OK, Optional PastaDoDialogo As String = Nothing) As List(Of String)
        Dim Mensagens As New List(Of String)
        Using Relogio As New Timer With {.Interval = 50}
            AddHandler Relogio.Tick, Sub()
                                         For Each Janela In Application.OpenForms.Cast(Of Form).ToList()
                                             If Pronta(Janela) Then
                                                 Mensagens.Add(If(TypeOf Janela Is FrmFinalizar, CType(Janela, FrmFinalizar).lblMensagem.Text, Janela.Text))
                                                 ' A file dialog is confirmed with its own button, which takes the proposed name.
                                                 Dim Confirmar = Todos(Janela).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Open")
                                                 If Resposta = DialogResult.OK AndAlso Confirmar IsNot Nothing Then
                                                     ' Mono opens a file dialog without a folder of its own in the one it used last: PastaDoDialogo is where the proposed name is taken.
                                                     Dim Lista = Todos(Janela).OfType(Of ListView).FirstOrDefault()
                                                     Dim Nome = Todos(Janela).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList)
                                                     If PastaDoDialogo IsNot Nothing AndAlso Lista IsNot Nothing AndAlso Nome IsNot Nothing Then
                                                         Dim Proposto = Nome.Text
                                                         Lista.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(Lista, {Nothing, PastaDoDialogo})
                                                         Lista.SelectedItems.Clear()
                                                         Nome.Text = Proposto
                                                     End If
                                                     Confirmar.PerformClick()
                                                 Else
                                                     Janela.DialogResult = Resposta
                                                 End If
                                             End If
                                         Next
                                     End Sub
            Relogio.Start()
            Acao()
        End Using
        Return Mensagens
    End Function

    ''' <summary>Runs the action and, once a modal T it opens is up and Pronta holds for it (its own start-up done), answers it with Tratar as a person would.</summary>
    Private Shared Sub Atender(Of T As Form)(Acao As Action, Pronta As Func(Of T, Boolean), Tratar As Action(Of T))
        Using Relogio As New Timer With {.Interval = 50}
            AddHandler Relogio.Tick, Sub()
                                         Dim Janela = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Pronta(f))
                                         If Janela Is Nothing Then Return
                                         Relogio.Stop()
                                         Tratar(Janela)
                                     End Sub
            Relogio.Start()
            Acao()
        End Using
    End Sub

    Private Shared Function Todos(Pai As Control) As IEnumerable(Of Control)
        Return Pai.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Todos(c)))
    End Function

    ''' <summary>Calls one of the module's private click handlers as a button with this Tag would.</summary>
    Private Shared Sub Clicar(Modulo As Type, Nome As String, Tag As String)
        Modulo.GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, New Object() {New Button With {.Tag = Tag}, EventArgs.Empty})
    End Sub

    Private Shared ReadOnly Property Tela As FrmTelaInicial
        Get
            Return SYBEVAN.My.MyProject.Forms.FrmTelaInicial
        End Get
    End Property

    <Fact>
    Public Sub ConectarComputadorAbreAbaRemoteDesktop()
        NovoBanco()
        Dim Servidor As New TcpListener(IPAddress.Loopback, 0)
        Servidor.Start()
        Try
            Dim Porta = CType(Servidor.LocalEndpoint, IPEndPoint).Port
            Dim Id = NovoEquipamento("computadores", "127.0.0.1", Porta.ToString)
            dispositivos.ConectarDispositivo(Id.ToString, "computadores#" & Id)
            Dim Aba = Tela.ControleTab.TabPages.Cast(Of TabPage).Single(Function(t) CStr(t.Tag) = "computadores#" & Id)
            Dim Rdp = Aba.Controls.OfType(Of AxMSTSCLib.AxMsRdpClient9NotSafeForScripting).Single()
            Assert.False(Rdp.IsDisposed)
            Assert.Equal("127.0.0.1", Rdp.Server)
            Assert.Equal("admin", Rdp.UserName)
            Assert.True(Esperar(Function() Rdp.Connected = 1))
            ' Log off from the tab's own button row (its menu offers the same actions): the
            ' session ends and its tab goes.
            Assert.Equal("MenuAbaConexao", Aba.ContextMenuStrip.Name)
            Dim Logoff = CType(Aba.Controls.Find("btnLogoff" & Id, True).Single(), Button)
            Dim Mensagens = Responder(Sub() Clique(Logoff))
            Assert.Single(Mensagens)
            Assert.Equal(0, CInt(Rdp.Connected))
            Assert.DoesNotContain(Aba, Tela.ControleTab.TabPages.Cast(Of TabPage))
        Finally
            Servidor.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ConectarImpressoraPingaEAbrePaginaOuAvisa()
        NovoBanco()
        Dim Id = NovoEquipamento("impressoras", "127.0.0.1")
        Assert.Empty(Responder(Sub() dispositivos.ConectarDispositivo(Id.ToString, "impressoras#" & Id)))
        Dim Aba = Tela.ControleTab.TabPages.Cast(Of TabPage).Single(Function(t) CStr(t.Tag) = "impressoras#" & Id)
        Assert.Single(Aba.Controls.OfType(Of WebBrowser))
        Tela.ControleTab.TabPages.Remove(Aba)

        ' An address that does not answer gets the message and no tab.
        NovoBanco()
        Id = NovoEquipamento("impressoras", "203.0.113.5")
        Dim Mensagens = Responder(Sub() dispositivos.ConectarDispositivo(Id.ToString, "impressoras#" & Id))
        Assert.Contains("203.0.113.5", Assert.Single(Mensagens))
        Assert.DoesNotContain(Tela.ControleTab.TabPages.Cast(Of TabPage), Function(t) CStr(t.Tag) = "impressoras#" & Id)
    End Sub

    ''' <summary>Writes an executable script that records its arguments in Saida.</summary>
    Private Shared Function Programa(Nome As String, Saida As String) As String
        Dim Pasta2 = Path.Combine(Pasta, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Pasta2)
        Dim Arquivo = Path.Combine(Pasta2, Nome)
        File.WriteAllText(Arquivo, "#!/bin/sh" & vbLf & "printf '%s' ""$*"" > '" & Saida & "'" & vbLf)
        Process.Start("chmod", "+x """ & Arquivo & """").WaitForExit()
        Return Arquivo
    End Function

    <Fact>
    Public Sub TelnetDiscoWebERdpUsamOEnderecoDoDispositivo()
        NovoBanco()
        Dim SaidaTelnet = Path.Combine(Pasta, "telnet.txt")
        bancodedados.ProgramaTelnet = Programa("putty.exe", SaidaTelnet)
        Dim Id = NovoEquipamento("computadores", "sw01", Telnet:="1", PortaTelnet:="2323")
        Clicar(GetType(dispositivos), "BtnTelnetClick", "99999COMPUTADORES#" & Id)
        Assert.True(Esperar(Function() File.Exists(SaidaTelnet)))
        Assert.Equal("-telnet sw01:2323", File.ReadAllText(SaidaTelnet))

        ' The web disk starts explorer (here the one in the current folder) on the host's admin$ share.
        Dim SaidaExplorer = Path.Combine(Pasta, "explorer.txt")
        Dim Explorer = Programa("explorer.exe", SaidaExplorer)
        Assert.True(bancodedados.SalvarWebdisk(New Form, "Arquivos", "admin", "segredo", "files01", "", "smb", 445, 1, "novo"))
        ' The same title, user and domain again is refused.
        Assert.False(bancodedados.SalvarWebdisk(New Form, "Arquivos", "admin", "segredo", "files01", "", "smb", 445, 1, "novo"))
        Dim Anterior = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetDirectoryName(Explorer)
        Try
            dispositivos.ConectarDispositivo("1", "webdisk#1")
        Finally
            Environment.CurrentDirectory = Anterior
        End Try
        Assert.True(Esperar(Function() File.Exists(SaidaExplorer)))
        ' Mono splits the command line as a shell does, so the backslashes of \\files01\admin$\Temp are lost here.
        Assert.Equal("\files01admin$Temp", File.ReadAllText(SaidaExplorer))
        ' Deleting the second web disk (group 1) marks that entry only.
        Assert.True(bancodedados.SalvarWebdisk(New Form, "Copias", "admin", "segredo", "files02", "", "smb", 445, 1, "novo"))
        Assert.True(bancodedados.SalvarWebdisk(New Form, "Copias", "admin", "segredo", "files02", "", "smb", 445, 1, "excluir", 2))
        Assert.True(bancodedados.ExisteWebDisk("1"))
        Assert.False(bancodedados.ExisteWebDisk("2"))
        ' A deleted entry does not hold its title, user and domain.
        Assert.True(bancodedados.SalvarWebdisk(New Form, "Copias", "admin", "segredo", "files02", "", "smb", 445, 1, "novo"))

        ' Save as .rdp: the file dialog is answered with the proposed name (in the current folder).
        Environment.CurrentDirectory = Path.GetDirectoryName(Explorer)
        Try
            Assert.Single(Responder(Sub() Clicar(GetType(dispositivos), "BtnRemoteDesktopClick", "10004COMPUTADORES#" & Id), PastaDoDialogo:=Environment.CurrentDirectory).Where(Function(m) m = Idiomas._Sucesso))
        Finally
            Environment.CurrentDirectory = Anterior
        End Try
        Dim Rdp = File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Explorer), "Conexao#" & Id & ".rdp"))
        Assert.Contains("full address:s:sw01", Rdp)
        Assert.Contains("username:s:admin", Rdp)
    End Sub

    <Fact>
    Public Sub GrupoMostraODispositivoEMapeamentosListaSeusCompartilhamentos()
        NovoBanco()
        Assert.True(bancodedados.SalvarGrupos(New Form, "Servidores", "novo"))
        Dim Grupo = Enumerable.Range(1, 20).First(Function(i) bancodedados.NomeGrupo(i) = "Servidores")
        Assert.True(bancodedados.SalvarEquipamentos(Grupo, "computadores", "", "localhost", titulo:="Arquivos"))
        ' The main window with its tree; a right click on the group offers its "Mais detalhes", which opens its tab.
        Tela.Show()
        Tela.AtualizarListagem("")
        Dim No = Tela.TreeView1.Nodes.Cast(Of TreeNode).Single(Function(n) CStr(n.Tag) = "CONEXOES#" & Grupo)
        Clique(Tela.TreeView1, No.Bounds.Location + New Size(5, 5), Direito:=True)
        Assert.True(Tela.MaisDetalhesToolStripMenuItem.Visible)
        Clique(Tela.MenuGrupos, Tela.MaisDetalhesToolStripMenuItem.Bounds.Location + New Size(5, 5))
        Dim Botao = Todos(Tela.ControleTab.SelectedTab).OfType(Of PainelButton).Single()
        Assert.Equal("Arquivos", Botao.BotaoTexto)
        ' A click on the device's button fills the panel beside the tabs.
        Clique(Botao.Button1)
        Dim Mapeamentos = Tela.PainelPropriedades.Controls.OfType(Of Button).Single(Function(b) b.Name.StartsWith("btnMapeamentos"))
        Dim BotaoConsole = Tela.PainelPropriedades.Controls.OfType(Of Button).Single(Function(b) b.Name.StartsWith("btnConsole"))

        ' Mapeamentos starts the real RemoteShareGUI.exe from the program's folder (here the test
        ' host's), which then needs what the build puts beside SYBEVAN.exe. The WMI stand-in reads
        ' the PC's shares from <XDG_DATA_HOME>/Wmi/<pc>.shares: here a pipe, so the test sees
        ' RemoteShareGUI ask for localhost's list and hands it the list.
        Dim Copiados = {"RemoteShareGUI.exe", "Wmi.dll", "MetroSuite.dll", "explorer.exe", "System.Resources.Extensions.dll"}.Where(Function(n) n = "RemoteShareGUI.exe" OrElse Not File.Exists(Path.Combine(Application.StartupPath, n))).ToList()
        Copiados.ForEach(Sub(n) File.Copy(Path.Combine(Path.GetDirectoryName(GetType(TelasDispositivosTests).Assembly.Location), n), Path.Combine(Application.StartupPath, n), True))
        Dim Lista = Path.Combine(Pasta, "Wmi", "localhost.shares")
        Directory.CreateDirectory(Path.GetDirectoryName(Lista))
        Process.Start("mkfifo", """" & Lista & """").WaitForExit()
        Dim Dados = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Pasta)
        ' The program's folder, not the current one, is RemoteShareGUI's working folder.
        Environment.CurrentDirectory = Pasta
        Dim Entrega = Threading.Tasks.Task.Run(Sub() File.WriteAllText(Lista, "docs" & vbTab & "C:\docs" & vbTab & "Documentos" & vbLf))
        Dim Comando = Function(p As Process)
                          Try
                              Return File.ReadAllText("/proc/" & p.Id & "/cmdline")
                          Catch ex As IOException
                              Return ""
                          End Try
                      End Function
        Dim Gui As Process = Nothing
        Try
            Clique(Mapeamentos)
            Assert.True(Entrega.Wait(30000), "RemoteShareGUI did not ask the WMI stand-in for localhost's shares")
            Gui = Process.GetProcesses().Where(Function(p) Comando(p).EndsWith("RemoteShareGUI.exe" & vbNullChar & "localhost" & vbNullChar)).OrderBy(Function(p) p.StartTime).Last()
            Assert.True(File.Exists("/proc/" & Gui.Id & "/cwd/explorer.exe"))
        Finally
            If Not Entrega.IsCompleted Then File.ReadAllText(Lista)
            ' RemoteShareGUI's window leaves the display before the next click reads the pointer: Mono's
            ' pointer lookup never returns when a window under the pointer is destroyed meanwhile.
            If Gui IsNot Nothing Then Gui.Kill() : Gui.WaitForExit() : Threading.Thread.Sleep(500)
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Dados)
            Copiados.ForEach(Sub(n) File.Delete(Path.Combine(Application.StartupPath, n)))
        End Try

        ' Console opens the PC's remote desktop in a tab, on its console session.
        Clique(BotaoConsole)
        Dim Rdp = Tela.ControleTab.SelectedTab.Controls.OfType(Of AxMSTSCLib.AxMsRdpClient9NotSafeForScripting).Single()
        Assert.Equal("localhost", Rdp.Server)
        Assert.True(Rdp.AdvancedSettings9.ConnectToServerConsole)
    End Sub

    ''' <summary>A short silent MP3 with an ID3v2.3 tag holding title, artist and album.</summary>
    Private Shared Function NovoMp3(Nome As String, Titulo As String, Artista As String, Album As String) As String
        Dim Quadros As New List(Of Byte)
        For Each Campo In {("TIT2", Titulo), ("TPE1", Artista), ("TALB", Album)}
            Dim Texto = System.Text.Encoding.ASCII.GetBytes(Campo.Item2)
            Quadros.AddRange(System.Text.Encoding.ASCII.GetBytes(Campo.Item1))
            Quadros.AddRange(BitConverter.GetBytes(Net.IPAddress.HostToNetworkOrder(Texto.Length + 1)))
            Quadros.AddRange({0, 0, 0})
            Quadros.AddRange(Texto)
        Next
        Dim Arquivo As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("ID3"))
        Arquivo.AddRange({3, 0, 0, 0, 0, CByte(Quadros.Count >> 7), CByte(Quadros.Count And 127)})
        Arquivo.AddRange(Quadros)
        ' 40 MPEG-1 layer III frames of 417 bytes (128 kbit/s, 44.1 kHz): about one second.
        For i = 1 To 40
            Arquivo.AddRange({&HFF, &HFB, &H90, &H64})
            Arquivo.AddRange(New Byte(412) {})
        Next
        Dim Caminho = Path.Combine(Pasta, Nome)
        File.WriteAllBytes(Caminho, Arquivo.ToArray())
        Return Caminho
    End Function

    ''' <summary>Calls a private method of a form.</summary>
    Private Shared Sub Chamar(Formulario As Object, Nome As String, ParamArray Argumentos() As Object)
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Formulario, Argumentos)
    End Sub

    <Fact>
    Public Sub TocadorMp3AbreTocaSalvaERemove()
        NovoBanco()
        Directory.CreateDirectory(Pasta)
        FuncoesMP3.ArquivoIniMp3 = Path.Combine(Pasta, "mp3.ini")
        FuncoesMP3.ArquivoPlaylist = ""
        Dim Musica1 = NovoMp3("um.mp3", "Primeira", "banda azul", "disco")
        Dim Musica2 = NovoMp3("dois.mp3", "Segunda", "banda azul", "disco")
        Dim Lista = Path.Combine(Pasta, "lista.wpl")
        Using Tocador As New FrmMp3
            Tocador.Show()
            ' Files are opened as the recent-files menu does.
            Chamar(Tocador, "RecentFileMenuItems_Click", New ToolStripMenuItem(Musica1), EventArgs.Empty)
            Chamar(Tocador, "RecentFileMenuItems_Click", New ToolStripMenuItem(Musica2), EventArgs.Empty)
            Assert.Equal({"Primeira", "Banda Azul", "Disco"}, Tocador.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(c) c.Text))
            Assert.Equal(Musica2, SYBEVAN.My.MySettings.Default.RecentMP3(0))

            Tocador.BtnLoop.PerformClick()
            Assert.True(CBool(modINI.ReadIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Repetir", "False")))
            Tocador.BtnPlay.PerformClick()
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, Tocador.Wmp1.playState)
            Assert.True(Tocador.Wmp1.settings.getMode("Loop"))
            Tocador.BtnPlay.PerformClick()
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, Tocador.Wmp1.playState)
            Tocador.BtnPlay.PerformClick()
            Tocador.BtnParar.PerformClick()
            Assert.Equal(WMPLib.WMPPlayState.wmppsStopped, Tocador.Wmp1.playState)

            ' Save the list as the save button does, then remove the first song.
            CriarPlaylist.CriarArquivoPlaylist(Lista, Tocador.ListView1)
            Tocador.ListView1.Items.Clear()
            Chamar(Tocador, "RecentFileMenuItems_Click", New ToolStripMenuItem(Lista), EventArgs.Empty)
            Assert.Equal(2, Tocador.ListView1.Items.Count)
            Tocador.ListView1.Items(0).Selected = True
            Responder(Sub() Chamar(Tocador, "ExcluirMusica"), DialogResult.Yes)
            Assert.Equal(1, Tocador.ListView1.Items.Count)
        End Using
        ' The next session reopens the stored play list without the removed song.
        Using Tocador As New FrmMp3
            Tocador.Show()
            Assert.Equal({"Segunda"}, Tocador.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
        ' The main window's mini control keeps repeat in mp3.ini and applies it to the main player.
        Using Mini As New FrmMiniControle
            Mini.Show()
            Dim Repetir = FuncoesMP3.lLoop
            Chamar(Mini, "BtnLoop_Click", Mini, EventArgs.Empty)
            Assert.Equal(Not Repetir, Tela.WMP1.settings.getMode("Loop"))
            Assert.Equal(Not Repetir, CBool(modINI.ReadIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Repetir", "")))
        End Using
    End Sub

    <Fact>
    Public Sub TocadorMp3RetomaAMusicaPausada()
        NovoBanco()
        FuncoesMP3.ArquivoIniMp3 = Path.Combine(Pasta, "mp3.ini")
        FuncoesMP3.ArquivoPlaylist = ""
        Dim Musica1 = NovoMp3("um.mp3", "Primeira", "banda", "disco")
        Dim Musica2 = NovoMp3("dois.mp3", "Segunda", "banda", "disco")
        Using Tocador As New FrmMp3
            Tocador.Show()
            Chamar(Tocador, "RecentFileMenuItems_Click", New ToolStripMenuItem(Musica1), EventArgs.Empty)
            Chamar(Tocador, "RecentFileMenuItems_Click", New ToolStripMenuItem(Musica2), EventArgs.Empty)
            Tocador.BtnPlay.PerformClick()
            Tocador.Wmp1.Ctlcontrols.next()
            Tocador.BtnPlay.PerformClick()
            Assert.Equal(WMPLib.WMPPlayState.wmppsPaused, Tocador.Wmp1.playState)
            ' Play again goes on with the paused song.
            Tocador.BtnPlay.PerformClick()
            Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, Tocador.Wmp1.playState)
            Assert.Equal(Musica2, Tocador.Wmp1.URL)
        End Using
    End Sub

    <Fact>
    Public Sub ArquivosRecentesDoMp3FicamParaOProximoInicio()
        Directory.CreateDirectory(Pasta)
        FuncoesMP3.ArquivoIniMp3 = Path.Combine(Pasta, "mp3.ini")
        FuncoesMP3.ArquivoPlaylist = ""
        Dim Lista = Path.Combine(Pasta, "recente.wpl")
        Using Tocador As New FrmMp3
            Tocador.Show()
            ' As opening a play list does; the list is saved with My.Settings.Save.
            Chamar(Tocador, "UpdateRecentFiles", Lista)
        End Using
        ' The next start reads My.Settings again from SYBEVAN.exe.config and the user's saved file.
        SYBEVAN.My.MySettings.Default.Reload()
        Using Tocador As New FrmMp3
            Tocador.Show()
            Assert.Contains(Lista, Tocador.BtnAbrir.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        End Using
    End Sub

    <Fact>
    Public Sub TocadorDaTelaInicialTocaAPlaylistDoMp3Ini()
        NovoBanco()
        FuncoesMP3.ArquivoIniMp3 = Path.Combine(Pasta, "mp3.ini")
        Dim Musicas = {NovoMp3("um.mp3", "Primeira", "banda", "disco"), NovoMp3("dois.mp3", "Segunda", "banda", "disco")}
        Dim Lista = Path.Combine(Pasta, "lista.wpl")
        Using Linhas As New ListView
            Linhas.Items.AddRange(Musicas.Select(Function(m) New ListViewItem With {.Tag = m}).ToArray())
            CriarPlaylist.CriarArquivoPlaylist(Lista, Linhas)
        End Using
        modINI.WriteIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Playlist", Lista)
        ' From the start (with the program's language files): the mini control lists the mp3 tab's
        ' play list and plays it on the main window's player.
        Using Idiomas As New EstadoDoPrograma(ComIdiomas:=True)
            Tela.Show()
            Tela.ControleToolStripMenuItem.PerformClick()
            Dim Mini = SYBEVAN.My.MyProject.Forms.FrmMiniControle
            Try
                Assert.Equal(Musicas, Mini.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)))
                Chamar(Mini, "BtnPlay_Click", Mini, EventArgs.Empty)
                Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, Tela.WMP1.playState)
                Assert.Equal(2, Tela.WMP1.currentPlaylist.count)
                Chamar(Mini, "BtnProximo_Click", Mini, EventArgs.Empty)
                Assert.Equal(Musicas(1), Tela.WMP1.URL)
                Chamar(Mini, "BtnAnterior_Click", Mini, EventArgs.Empty)
                Assert.Equal(Musicas(0), Tela.WMP1.URL)
            Finally
                Mini.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CapturaDeTelaSalvaAAreaComoImagem()
        NovoBanco()
        Dim Destino = Path.Combine(Pasta, "capturas") & "/"
        Directory.CreateDirectory(Destino)
        bancodedados.SalvarConfiguracoesCampos("PastaImagens", Destino, 0, 1)
        Dim Area = SYBEVAN.My.MyProject.Forms.FrmAreaTela
        Dim Captura As New FrmCapturarTela
        Captura.Show()
        Chamar(Captura, "BtnSelecionar_Click", Captura, EventArgs.Empty)
        Area.Bounds = New Rectangle(20, 30, 120, 80)
        Application.DoEvents()
        Chamar(Captura, "BtnCapturar_Click", Captura, EventArgs.Empty)
        Assert.Equal(New Size(120, 80), Captura.PictureBox1.Image.Size)
        ' The save dialog is answered with its proposed name: the folder of the settings.
        Responder(Sub() Chamar(Captura, "BtnSalvar_Click", Captura, EventArgs.Empty))
        Dim Imagem = Assert.Single(Directory.GetFiles(Destino, "*.png"))
        Using Salva = Image.FromFile(Imagem)
            Assert.Equal(New Size(120, 80), Salva.Size)
        End Using
        Captura.Close()
    End Sub

    ''' <summary>The language files of the source tree (004_SYBEVAN/src/idiomas).</summary>
    Private Shared Function IdiomasDoPrograma() As String
        Dim Dir = New DirectoryInfo(Path.GetDirectoryName(GetType(TelasDispositivosTests).Assembly.Location))
        While Not Directory.Exists(Path.Combine(Dir.FullName, "004_SYBEVAN", "src", "idiomas"))
            Dir = Dir.Parent
        End While
        Return Path.Combine(Dir.FullName, "004_SYBEVAN", "src", "idiomas")
    End Function

    <Fact>
    Public Sub EditorDeIdiomasCriaEditaCopiaEscolheBandeiraEExclui()
        NovoBanco()
        ' The editor and the flag picker work on the idiomas folder beside the program (here the
        ' test host's folder); it holds the program's files while the test runs, and what was
        ' there before afterwards.
        Dim PastaIdiomas = Path.Combine(Application.StartupPath, "idiomas")
        Using Pastas As New EstadoDoPrograma(ComIdiomas:=True)
            Dim ArquivoIngles = Path.Combine(PastaIdiomas, "english.xml")
            Using Editor As New FrmEditorIdiomaXml
                Editor.Show()
                ' New: a copy of the base language under the "new" name (numbered when taken),
                ' with that name as its file name and title.
                Dim Existentes = Directory.GetFiles(PastaIdiomas)
                Responder(Sub() Chamar(Editor, "BtnNovo_Click", Editor, EventArgs.Empty))
                Dim Novo = Assert.Single(Directory.GetFiles(PastaIdiomas).Except(Existentes))
                Dim NomeNovo = Path.GetFileNameWithoutExtension(Novo)
                Assert.StartsWith(Idiomas._Novo, NomeNovo)
                Assert.Equal(NomeNovo, TraduzirXML.LerArquivoXML(Novo, "idioma", "title"))

                ' Its header: the flag picked in row 7 becomes the icon, and the key typed in the
                ' header dialog (row 0) a culture name, with which the program starts and loads its texts.
                Editor.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = Novo).Focused = True
                Chamar(Editor, "ListView1_Click", Editor, EventArgs.Empty)
                Assert.Equal(NomeNovo & ".xml", Editor.DataGridView1.Rows(3).Cells("Traducao").Value)
                Atender(Of FrmSelecionaFlags)(Sub() Chamar(Editor, "DataGridView1_CellClick", Editor, New DataGridViewCellEventArgs(1, 7)),
                                              Function(f) f.ListView1.Items.Count > 0,
                                              Sub(f)
                                                  f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "US").Focused = True
                                                  f.btnConfirmar.PerformClick()
                                              End Sub)
                Dim ChaveEditavel As Boolean
                Atender(Of FrmEditorIdiomaXmlNovo)(Sub() Chamar(Editor, "DataGridView1_CellClick", Editor, New DataGridViewCellEventArgs(0, 0)),
                                                   Function(f) True,
                                                   Sub(f)
                                                       ChaveEditavel = Not f.txtKey.ReadOnly
                                                       f.txtKey.Text = "FR"
                                                       f.DialogResult = f.btnOk.DialogResult ' the click on OK (a button that takes no focus)
                                                   End Sub)
                Assert.True(ChaveEditavel)
                Responder(Sub() Chamar(Editor, "BtnSalvar_Click", Editor, EventArgs.Empty))
                Assert.Equal("US", TraduzirXML.LerArquivoXML(Novo, "idioma", "icon"))
                Assert.Equal("FR", TraduzirXML.LerArquivoXML(Novo, "idioma", "key"))
                Assert.Equal("SYBEVAN", TraduzirXML.LerArquivoXML(Novo, "idioma", "nameprogram"))
                bancodedados.SalvarConfiguracoesCampos("IdiomaPadrao", Novo)
                Idiomas._Novo = ""
                Idiomas.Traduzir()
                Assert.False(String.IsNullOrEmpty(Idiomas._Novo))

                ' Edit: a text of english.xml changed in the grid is what its group's editor shows;
                ' the group editor's change and the grid's both reach the saved file.
                Editor.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "English").Focused = True
                Chamar(Editor, "ListView1_Click", Editor, EventArgs.Empty)
                Dim Linhas = Editor.DataGridView1.Rows.Cast(Of DataGridViewRow)
                Linhas.First(Function(r) CStr(r.Cells("Origem").Value) = "10038").Cells("Traducao").Value = "Notes"
                Dim Grupo = Linhas.First(Function(r) CStr(r.Cells("Origem").Value) = "Computadores").Index
                Dim Mostrado As String = Nothing
                Atender(Of FrmEditorIdiomaXmlForm)(Sub() Chamar(Editor, "DataGridView1_CellClick", Editor, New DataGridViewCellEventArgs(0, Grupo)),
                                                   Function(f) f.DataGridView1.Rows.Count > 0,
                                                   Sub(f)
                                                       Dim Grade = f.DataGridView1.Rows.Cast(Of DataGridViewRow)
                                                       Mostrado = Grade.First(Function(r) CStr(r.Cells(0).Value) = "10038").Cells(1).Value
                                                       Grade.First(Function(r) CStr(r.Cells(0).Value) = "10014").Cells(1).Value = "Login"
                                                       f.DialogResult = f.btnOk.DialogResult ' the click on OK (a button that takes no focus)
                                                   End Sub)
                Assert.Equal("Notes", Mostrado)
                Responder(Sub() Chamar(Editor, "BtnSalvar_Click", Editor, EventArgs.Empty))
                Assert.Equal("Notes", TraduzirXML.LerArquivoXML(ArquivoIngles, "computadores", "10038"))
                Assert.Equal("Login", TraduzirXML.LerArquivoXML(ArquivoIngles, "computadores", "10014"))
                Assert.Equal("English", TraduzirXML.LerArquivoXML(ArquivoIngles, "idioma", "title"))

                ' Copy: saved under the proposed name (row 3, the file's own) in another folder,
                ' titled after the file name.
                Directory.CreateDirectory(Pasta)
                Dim Copia = Path.Combine(Pasta, "english.xml")
                Responder(Sub() Chamar(Editor, "BtnSalvarCopiando_Click", Editor, EventArgs.Empty), PastaDoDialogo:=Pasta)
                Assert.Equal("English", TraduzirXML.LerArquivoXML(Copia, "idioma", "title"))
                Assert.Equal("english.xml", TraduzirXML.LerArquivoXML(Copia, "idioma", "filename"))
                Assert.Equal("Notes", TraduzirXML.LerArquivoXML(Copia, "computadores", "10038"))

                ' Delete the new file.
                Editor.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = Novo).Focused = True
                Responder(Sub() Chamar(Editor, "BtnExcluir_Click", Editor, EventArgs.Empty))
                Assert.False(File.Exists(Novo))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NovoIdiomaComNumeroJaUsadoNaoEstragaOArquivo()
        NovoBanco()
        Dim PastaIdiomas = Path.Combine(Application.StartupPath, "idiomas")
        Using Pastas As New EstadoDoPrograma(ComIdiomas:=True)
            Idiomas.Traduzir()
            Using Editor As New FrmEditorIdiomaXml
                Editor.Show()
                ' The new languages 1 and 3 are left after language 2 was deleted.
                Dim Base = Path.Combine(PastaIdiomas, "portugues-brasil.xml")
                Dim Terceiro = Path.Combine(PastaIdiomas, Idiomas._Novo & "3.xml")
                File.Copy(Base, Path.Combine(PastaIdiomas, Idiomas._Novo & ".xml"))
                File.Copy(Base, Terceiro)
                Dim Antes = File.ReadAllBytes(Terceiro)
                Responder(Sub() Chamar(Editor, "BtnNovo_Click", Editor, EventArgs.Empty))
                Assert.Equal(Antes, File.ReadAllBytes(Terceiro))
                Assert.Equal(Idiomas._Novo & "4", TraduzirXML.LerArquivoXML(Path.Combine(PastaIdiomas, Idiomas._Novo & "4.xml"), "idioma", "title"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AparenciaDaArvoreSalvaERelidaDeListaDispositivos()
        NovoBanco()
        ' The form writes listadispositivos.xml in the current folder.
        Dim Anterior = Environment.CurrentDirectory
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Pasta, Guid.NewGuid().ToString("N"))).FullName
        Try
            Using Propriedades As New FrmPropriedadeTreeView
                Propriedades.Show()
                Assert.True(File.Exists("treeview_ti_bkp.xml"))
                ' What the property grid does to the main window's tree, then Confirm.
                Tela.TreeView1.ForeColor = Color.DarkRed
                Tela.TreeView1.ShowLines = False
                Propriedades.PropertyGrid1.Refresh()
                Chamar(Propriedades, "BntConfirmar_Click", Propriedades, EventArgs.Empty)
            End Using
            Assert.True(File.Exists("listadispositivos.xml"))
            ' The next start's main window reads it back.
            SYBEVAN.My.MyProject.Forms.FrmTelaInicial = Nothing
            Tela.Show()
            Assert.Equal(Color.DarkRed.ToArgb(), Tela.TreeView1.ForeColor.ToArgb())
            Assert.False(Tela.TreeView1.ShowLines)
        Finally
            Environment.CurrentDirectory = Anterior
        End Try
    End Sub

    ''' <summary>
    ''' Starts the web service stand-in (stubs/WebService, built with the solution) on a free port
    ''' with the given data folder and points the program's LinkSite at it.
    ''' </summary>
    Private Shared Function IniciarServicoWeb(Dados As String) As Process
        Dim Raiz = New DirectoryInfo(IdiomasDoPrograma()).Parent.Parent.Parent.FullName
        Dim Livre As New TcpListener(IPAddress.Loopback, 0)
        Livre.Start()
        Dim Porta = CType(Livre.LocalEndpoint, IPEndPoint).Port
        Livre.Stop()
        Dim Servico = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Raiz, "stubs", "WebService", "bin", "Debug", "net48", "SybevanWebService.exe") & """ --port " & Porta & " --data """ & Dados & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Servico.StandardOutput.ReadLine()
        bancodedados.LinkSite = "http://127.0.0.1:" & Porta
        Return Servico
    End Function

    <Fact>
    Public Sub SobreDicasAtualizacaoConexoesConsoleESoftwares()
        NovoBanco()
        Dim Dados = Path.Combine(Pasta, "web")
        Directory.CreateDirectory(Path.Combine(Dados, "downloads", "sybevan", "ajuda"))
        File.WriteAllText(Path.Combine(Dados, "downloads", "sybevan", "versao_sybevan_c.inf"), "99.1.0.0")
        File.WriteAllText(Path.Combine(Dados, "downloads", "sybevan", "ajuda", "dica1.html"), "<p>um</p>")
        File.WriteAllText(Path.Combine(Dados, "downloads", "sybevan", "ajuda", "dica2.html"), "<p>dois</p>")
        Dim Servico = IniciarServicoWeb(Dados)
        ' The About box reads its texts beside the program (here the test host's folder).
        Dim PastaTextos = Path.Combine(Application.StartupPath, "PT-BR")
        Dim CriouTextos = Not Directory.Exists(PastaTextos)
        Dim Textos As New List(Of String)
        Dim ArquivoDicas = Path.Combine(Application.StartupPath, "dicas.xml")
        Dim CriouDicas = Not File.Exists(ArquivoDicas)
        ' The update history the program ships beside itself.
        Dim ArquivoHistorico = Path.Combine(Application.StartupPath, "historico.txt")
        Dim CriouHistorico = Not File.Exists(ArquivoHistorico)
        Try
            ' Tips: the list comes from the web service and is kept in dicas.xml.
            Using Dicas As New FrmTips
                Dicas.Show()
                Assert.Equal(2, Dicas.ListBox1.Items.Count)
                Assert.EndsWith("/softwares/downloads/sybevan/ajuda/dica1.html", CStr(Dicas.ListBox1.Items(0)))
                Assert.Contains("dica2.html", File.ReadAllText(ArquivoDicas))
                Chamar(Dicas, "BtnDireita_Click", Dicas, EventArgs.Empty)
                Assert.Equal(1, Dicas.ListBox1.SelectedIndex)
            End Using

            ' Check for updates: the server's version is shown against the program's.
            Dim Mensagens = Responder(Sub() Chamar(Tela, "VerificarPorAtualizacoes"), DialogResult.Cancel)
            Assert.Contains("99.1.0.0", Assert.Single(Mensagens))

            ' About and update history.
            Directory.CreateDirectory(PastaTextos)
            For Each Nome In {"sobre.rtf", "politica.rtf"}
                If Not File.Exists(Path.Combine(PastaTextos, Nome)) Then
                    File.WriteAllText(Path.Combine(PastaTextos, Nome), "{\rtf1 " & Nome & "}")
                    Textos.Add(Path.Combine(PastaTextos, Nome))
                End If
            Next
            Using Sobre As New FrmSobre
                Sobre.Show()
                Assert.Contains(Application.ProductVersion, Sobre.lblVersaoPrograma.Text)
                Assert.Contains("sobre.rtf", Sobre.txtDescricao.Text)
            End Using
            Dim Enviado = Path.Combine(Path.GetDirectoryName(GetType(TelasDispositivosTests).Assembly.Location), "historico.txt")
            If CriouHistorico Then File.Copy(Enviado, ArquivoHistorico)
            Using Historico As New FrmHistoricoUpdate
                Historico.Show()
                Assert.StartsWith("SYBEVAN ", Historico.txtHistorico.Text)
                For Each Linha In File.ReadAllLines(Enviado)
                    Assert.Contains(Linha, Historico.txtHistorico.Text)
                Next
            End Using

            ' Open connections and the close-tabs list over two tabs of the main window.
            Tela.ControleTab.TabPages.Clear()
            Tela.ControleTab.TabPages.Add(New TabPage("Servidor A") With {.Tag = "computadores#1"})
            Tela.ControleTab.TabPages.Add(New TabPage("Impressora B") With {.Tag = "impressoras#2"})
            Using Abertas As New FrmConexoesAbertas
                Abertas.Show()
                Assert.Equal({"Servidor A", "Impressora B"}, Abertas.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Abertas.ListView1.Items(1).Selected = True
                Chamar(Abertas, "ListView1_Click", Abertas, EventArgs.Empty)
                Assert.Equal("Impressora B", Tela.ControleTab.SelectedTab.Text)
            End Using
            Using Lista As New FrmListaConexoes
                Lista.Show()
                Lista.ListView1.Items.Add(New ListViewItem("Servidor A") With {.Tag = "computadores#1"}).Selected = True
                Responder(Sub() Chamar(Lista, "BtnExcluir_Click", Lista, EventArgs.Empty))
                Assert.Equal({"Impressora B"}, Tela.ControleTab.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            End Using
            Tela.ControleTab.TabPages.Clear()

            ' Console: a command typed and run with Enter.
            Using Console As New FrmConsole
                Console.Show()
                Console.txtComando.Text = "echo ola"
                Chamar(Console, "TxtComando_KeyDown", Console.txtComando, New KeyEventArgs(Keys.Enter))
                Assert.Contains("echo ola" & vbCrLf & "ola" & vbCrLf, Console.txtSaida.Text)
            End Using

            ' Installed software, from the registry (Mono's).
            Using Softwares As New FrmListaSoftwaresInstalados
                Softwares.Show()
                Assert.Equal(Softwares.GetInstalledApps().Where(Function(a) a.UnInstallPath IsNot Nothing AndAlso a.Name <> "").Count(), Softwares.ListView1.Items.Count)
            End Using
        Finally
            Servico.Kill()
            Textos.ForEach(AddressOf File.Delete)
            If CriouTextos AndAlso Directory.Exists(PastaTextos) Then Directory.Delete(PastaTextos)
            If CriouDicas Then File.Delete(ArquivoDicas)
            If CriouHistorico Then File.Delete(ArquivoHistorico)
        End Try
    End Sub

    <Fact>
    Public Sub RegistroConfereOsDadosEOServidorRecusaAChave()
        NovoBanco()
        Dim Servico = IniciarServicoWeb(Path.Combine(Pasta, "web-registro"))
        Try
            Using Registro As New FrmRegistrar
                Registro.Show()
                Registro.txtNome.Text = "Maria"
                Registro.txtEmail.Text = ""
                Registro.rbUsoGratuito.Checked = True
                Registro.txtChave.Text = "AB12-CD34-56EF-78GH-IJKL-90MN"
                ' Without an e-mail the code stops before any check.
                Assert.False(CBool(GetType(FrmRegistrar).GetMethod("Validar", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Registro, Nothing)))
                Assert.False(Registro.lblAvisoLicenca.Text.Contains("Chave"))
                ' A key in the right form goes to the server, which refuses it.
                Registro.txtEmail.Text = "maria@example.com"
                Assert.False(CBool(GetType(FrmRegistrar).GetMethod("Validar", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Registro, Nothing)))
                Assert.Equal("Chave não autorizada ou inválida para uso!", Registro.lblAvisoLicenca.Text)
                Chamar(Registro, "BtnConfirme_Click", Registro, EventArgs.Empty)
                Assert.Equal(DialogResult.None, Registro.DialogResult)
            End Using
        Finally
            Servico.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AtualizacaoComparaAVersaoDoServidorComoNumero()
        NovoBanco()
        Dim Dados = Path.Combine(Pasta, "web-versao")
        Directory.CreateDirectory(Path.Combine(Dados, "downloads", "sybevan"))
        ' The server's version is the installed one with a further part 10, so it is newer.
        File.WriteAllText(Path.Combine(Dados, "downloads", "sybevan", "versao_sybevan_c.inf"), Application.ProductVersion.Split("+"c)(0) & ".10")
        Using New EstadoDoPrograma(ComIdiomas:=True)
            Dim Servico = IniciarServicoWeb(Dados)
            Try
                SYBEVAN.Idiomas._IdiomaPadrao = Path.Combine(Application.StartupPath, "idiomas", "portugues-brasil.xml")
                Dim Mensagens = Responder(Sub() Chamar(Tela, "VerificarPorAtualizacoes"), DialogResult.Cancel)
                Assert.StartsWith(TraduzirXML.LerArquivoXML(SYBEVAN.Idiomas._IdiomaPadrao, "atualizacao", "10006"), Assert.Single(Mensagens))
            Finally
                Servico.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CliqueNumDispositivoDeUmSubgrupoMostraSuaAba()
        ' A device in the second sub-group of the first group; its tab is named after that sub-group.
        Tela.TreeView1.Nodes.Clear()
        Tela.ControleTab.TabPages.Clear()
        Dim Grupo = Tela.TreeView1.Nodes.Add("Grupo A")
        Grupo.Tag = "CONEXOES#1"
        Tela.TreeView1.Nodes.Add("Grupo B").Tag = "CONEXOES#2"
        Grupo.Nodes.Add("Sub 3").Tag = "SUBCONEXOES#3"
        Dim Subgrupo = Grupo.Nodes.Add("Sub 4")
        Subgrupo.Tag = "SUBCONEXOES#4"
        Dim Dispositivo = Subgrupo.Nodes.Add("Servidor")
        Dispositivo.Tag = "computadores#7"
        Tela.ControleTab.TabPages.Add(New TabPage("Outra") With {.Name = "impressoras#2#1", .Tag = "impressoras#2"})
        Tela.ControleTab.TabPages.Add(New TabPage("Servidor") With {.Name = "computadores#7#4", .Tag = "computadores#7"})
        Chamar(Tela, "TreeView1_NodeMouseClick", Tela.TreeView1, New TreeNodeMouseClickEventArgs(Dispositivo, MouseButtons.Left, 1, 0, 0))
        Assert.Equal("computadores#7#4", Tela.ControleTab.SelectedTab.Name)
    End Sub

    ''' <summary>A left click on the button of a device with no image (as an older version's database leaves it) fills the properties panel.</summary>
    <Fact>
    Public Sub CliqueNumDispositivoSemImagemMostraSuasPropriedades()
        NovoBanco()
        NovoEquipamento("computadores", "10.0.0.7")
        Using Conexao As New System.Data.SQLite.SQLiteConnection("Data Source=" & bancodedados.cBancoDados), Comando As New System.Data.SQLite.SQLiteCommand("UPDATE equipamentos SET imagem = NULL", Conexao)
            Conexao.Open()
            Comando.ExecuteNonQuery()
        End Using
        Tela.PainelPropriedades.Controls.Clear()
        Chamar(Tela, "BotaoClick", New Button With {.Tag = "computadores#7"}, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Contains(Tela.PainelPropriedades.Controls.Cast(Of Control), Function(c) c.Name = "btnConectar#7")
    End Sub

    <Fact>
    Public Sub FecharJanelasListaADispositivoDeAbaEmTelaCheia()
        NovoBanco()
        NovoEquipamento("computadores", "10.0.0.7")
        ' The tab of a device opened in full screen carries the flag after a second "#".
        Tela.ControleTab.TabPages.Clear()
        Tela.ControleTab.TabPages.Add(New TabPage("Teste computadores") With {.Tag = "COMPUTADORES#7#true"})
        Dim Itens As New List(Of String)
        Atender(Of FrmListaConexoes)(Sub() Chamar(Tela, "FecharTodasAsJanelasToolStripMenuItem_Click", Tela, EventArgs.Empty),
                                     Function(f) True,
                                     Sub(f)
                                         Itens.AddRange(f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)))
                                         f.DialogResult = DialogResult.Cancel
                                     End Sub)
        Assert.Equal({"computadores#7"}, Itens)
    End Sub

End Class
