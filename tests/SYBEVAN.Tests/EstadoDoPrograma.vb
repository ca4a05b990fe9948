Imports System.Collections.Specialized
Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The program's state that lives on from one test to the next: its module fields, My.Settings,
''' the current folder, the windows left open and, for a test that needs the language files
''' beside the program, the idiomas folder there (Application.StartupPath, under dotnet test the
''' SDK's test host folder, kept between runs), which is then set to the files shipped with the
''' program. Taken when created and put back on Dispose, the main window (My.Forms) disposed so
''' the next test gets a new one. While the test runs, a modal window still open after 15 seconds
''' is closed and an exception thrown in an event handler is kept instead of showing its dialog;
''' either fails the test on Dispose, so no test waits for a window nobody answers. My.Settings
''' are first read as the program reads them at its start, for a user with no saved settings.
''' </summary>
Friend NotInheritable Class EstadoDoPrograma
    Implements IDisposable

    Private ReadOnly PastaIdiomas As String = Path.Combine(Application.StartupPath, "idiomas")
    Private ReadOnly ComIdiomas As Boolean
    Private ReadOnly Idiomas As Dictionary(Of String, Byte())
    Private ReadOnly Campos As Object()
    Private ReadOnly Configuracoes As New Dictionary(Of String, Object)
    Private ReadOnly Janelas As List(Of Form)
    Private ReadOnly Diretorio As String = Environment.CurrentDirectory
    Private ReadOnly Vigia As New Timer With {.Interval = 500}
    Private ReadOnly Modais As New Dictionary(Of Form, DateTime)
    Private ReadOnly Falhas As New List(Of String)
    Private ReadOnly PastaUsuario As String = Path.Combine(Path.GetTempPath(), "sybevan-usuario-" & Guid.NewGuid().ToString("N"))

    ''' <summary>New data files in Pasta: the INI and the database with the schema and seed rows that the program's CheckBancoDados makes.</summary>
    Public Shared Sub NovosDados(Pasta As String)
        Directory.CreateDirectory(Pasta)
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        bancodedados.cBancoDados = Path.Combine(Pasta, "banco.sybevan")
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & bancodedados.cBancoDados & ";Jet OLEDB:Engine Type=5"
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
    End Sub

    Public Sub New(Optional ComIdiomas As Boolean = False)
        Me.ComIdiomas = ComIdiomas
        AddHandler Vigia.Tick, AddressOf Vigiar
        Vigia.Start()
        AddHandler Application.ThreadException, AddressOf Erro
        ConfiguracoesDoPrograma()
        Campos = {Licensas.ArquivoINI, bancodedados.cBancoDados, bancodedados.CONNECTION_STRING, bancodedados.cBancoDadosNovo,
                  bancodedados.CONNECTION_STRING_NOVO, bancodedados.ArquivoBancoDadosRemoto, bancodedados.LinkSite,
                  bancodedados.ProgramaTelnet, SYBEVAN.Idiomas._IdiomaPadrao, FuncoesMP3.ArquivoIniMp3, FuncoesMP3.ArquivoPlaylist, FuncoesMP3.lLoop, Licensas.lCloudMega}
        For Each Propriedade As Configuration.SettingsProperty In SYBEVAN.My.MySettings.Default.Properties
            Configuracoes(Propriedade.Name) = Copia(SYBEVAN.My.MySettings.Default(Propriedade.Name))
        Next
        Janelas = Application.OpenForms.Cast(Of Form).ToList()
        If Not ComIdiomas Then Return
        If Directory.Exists(PastaIdiomas) Then Idiomas = Directory.GetFiles(PastaIdiomas).ToDictionary(Function(a) a, Function(a) File.ReadAllBytes(a))
        Dim Enviados As String = Path.Combine(Path.GetDirectoryName(GetType(EstadoDoPrograma).Assembly.Location), "idiomas")
        Colocar(Directory.GetFiles(Enviados).ToDictionary(Function(a) Path.Combine(PastaIdiomas, Path.GetFileName(a)), Function(a) File.ReadAllBytes(a)))
    End Sub

    ''' <summary>
    ''' Points Mono's settings provider at the program's settings file (SYBEVAN.exe.config beside SYBEVAN.exe) and
    ''' at a user file of this test, then reloads My.Settings. Under the test host it reads neither: its entry assembly
    ''' is none, so it takes System.dll's file and the host's saved user settings.
    ''' </summary>
    Private Sub ConfiguracoesDoPrograma()
        Dim Provedor As Object = SYBEVAN.My.MySettings.Default.Properties("LinkSite").Provider
        Dim Leitor As Object = Provedor.GetType().GetField("impl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Provedor)
        Leitor.GetType().GetMethod("CreateExeMap", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Leitor, Nothing)
        Dim Mapa As Object = Leitor.GetType().GetField("exeMapCurrent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Leitor)
        Mapa.ExeConfigFilename = GetType(SYBEVAN.My.MySettings).Assembly.Location & ".config"
        Mapa.RoamingUserConfigFilename = Path.Combine(PastaUsuario, "user.config")
        Mapa.LocalUserConfigFilename = Mapa.RoamingUserConfigFilename
        SYBEVAN.My.MySettings.Default.Reload()
        ' Mono starts a module when a method naming it is compiled, so those that take values from My.Settings may have
        ' started before: they take them again, as at the program's start.
        bancodedados.LinkSite = SYBEVAN.My.MySettings.Default.LinkSite
        GetType(SybevanCloudFuncoes).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    Private Sub Vigiar(sender As Object, e As EventArgs)
        For Each Janela In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal).ToList()
            If Not Modais.ContainsKey(Janela) Then Modais(Janela) = DateTime.Now
            If DateTime.Now - Modais(Janela) > TimeSpan.FromSeconds(15) Then
                Falhas.Add("Modal window left open: " & Janela.GetType().Name & " (" & Janela.Text & ")")
                Janela.DialogResult = DialogResult.Abort
            End If
        Next
    End Sub

    Private Sub Erro(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Falhas.Add(e.Exception.ToString())
    End Sub

    Private Shared Function Copia(Valor As Object) As Object
        If TypeOf Valor Is StringCollection Then
            Dim Nova As New StringCollection()
            Nova.AddRange(CType(Valor, StringCollection).Cast(Of String).ToArray())
            Return Nova
        End If
        Return Valor
    End Function

    ''' <summary>Makes the idiomas folder hold exactly these files (none: no folder).</summary>
    Private Sub Colocar(Arquivos As Dictionary(Of String, Byte()))
        If Arquivos Is Nothing Then
            If Directory.Exists(PastaIdiomas) Then Directory.Delete(PastaIdiomas, True)
            Return
        End If
        Directory.CreateDirectory(PastaIdiomas)
        For Each Arquivo In Directory.GetFiles(PastaIdiomas).Where(Function(a) Not Arquivos.ContainsKey(a))
            File.Delete(Arquivo)
        Next
        For Each Arquivo In Arquivos
            If Not File.Exists(Arquivo.Key) OrElse Not File.ReadAllBytes(Arquivo.Key).SequenceEqual(Arquivo.Value) Then File.WriteAllBytes(Arquivo.Key, Arquivo.Value)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Vigia.Dispose()
        RemoveHandler Application.ThreadException, AddressOf Erro
        For Each Janela In Application.OpenForms.Cast(Of Form).Except(Janelas).ToList()
            Janela.Dispose()
        Next
        SYBEVAN.My.MyProject.Forms.FrmTelaInicial = Nothing
        Environment.CurrentDirectory = Diretorio
        Licensas.ArquivoINI = Campos(0)
        bancodedados.cBancoDados = Campos(1)
        bancodedados.CONNECTION_STRING = Campos(2)
        bancodedados.cBancoDadosNovo = Campos(3)
        bancodedados.CONNECTION_STRING_NOVO = Campos(4)
        bancodedados.ArquivoBancoDadosRemoto = Campos(5)
        bancodedados.LinkSite = Campos(6)
        bancodedados.ProgramaTelnet = Campos(7)
        SYBEVAN.Idiomas._IdiomaPadrao = Campos(8)
        FuncoesMP3.ArquivoIniMp3 = Campos(9)
        FuncoesMP3.ArquivoPlaylist = Campos(10)
        FuncoesMP3.lLoop = Campos(11)
        Licensas.lCloudMega = Campos(12)
        Dim Mudou As Boolean = False
        For Each Valor In Configuracoes
            Dim Atual = SYBEVAN.My.MySettings.Default(Valor.Key)
            If TypeOf Atual Is StringCollection AndAlso TypeOf Valor.Value Is StringCollection Then
                If CType(Atual, StringCollection).Cast(Of String).SequenceEqual(CType(Valor.Value, StringCollection).Cast(Of String)) Then Continue For
            ElseIf Object.Equals(Atual, Valor.Value) Then
                Continue For
            End If
            SYBEVAN.My.MySettings.Default(Valor.Key) = Valor.Value
            Mudou = True
        Next
        If Mudou Then SYBEVAN.My.MySettings.Default.Save()
        If ComIdiomas Then Colocar(Idiomas)
        If Directory.Exists(PastaUsuario) Then Directory.Delete(PastaUsuario, True)
        If Falhas.Count > 0 Then Throw New Xunit.Sdk.XunitException(String.Join(Environment.NewLine, Falhas))
    End Sub

End Class

''' <summary>What the tests share besides the program's state.</summary>
Friend Module Ajudantes

    ''' <summary>Pumps the message queue, so the program's threads can Invoke onto this thread, until the condition holds or the time is up.</summary>
    Function Esperar(Condicao As Func(Of Boolean), Optional Segundos As Integer = 30) As Boolean
        Dim Fim = DateTime.Now.AddSeconds(Segundos)
        While Not Condicao() AndAlso DateTime.Now < Fim
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Application.DoEvents()
        Return Condicao()
    End Function

    ''' <summary>The timers each modal window had running when it was first seen, until they tick.</summary>
    Private ReadOnly Partidas As New Dictionary(Of Form, List(Of Timer))

    ''' <summary>
    ''' True once the modal window is up as a person finds it: seen shown on an earlier call, and its own start-up done,
    ''' i.e. each of its timers that ran when it was first seen has ticked. A window shown again starts over.
    ''' </summary>
    Function Pronta(Janela As Form) As Boolean
        If Not Janela.Visible OrElse Not Janela.Modal Then Return False
        Dim Pendentes As List(Of Timer) = Nothing
        If Partidas.TryGetValue(Janela, Pendentes) Then Return Pendentes.Count = 0
        Pendentes = Janela.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            Where(Function(c) c.FieldType Is GetType(Timer)).Select(Function(c) CType(c.GetValue(Janela), Timer)).Where(Function(t) t IsNot Nothing AndAlso t.Enabled).ToList()
        For Each Relogio In Pendentes.ToList()
            AddHandler Relogio.Tick, Sub() Pendentes.Remove(Relogio)
        Next
        Partidas(Janela) = Pendentes
        AddHandler Janela.VisibleChanged, Sub() If Not Janela.Visible Then Partidas.Remove(Janela)
        Return False
    End Function

    ''' <summary>
    ''' A click of the mouse on the control at the point (5, 5 if none; the left button unless Direito), as its window
    ''' receives it: moved there, pressed and released. The panels' flat buttons take no PerformClick.
    ''' </summary>
    Sub Clique(Controle As Control, Optional Ponto As Drawing.Point = Nothing, Optional Direito As Boolean = False)
        If Ponto.IsEmpty Then Ponto = New Drawing.Point(5, 5)
        For Each Mensagem In {(&H200, 0), If(Direito, (&H204, 2), (&H201, 1)), If(Direito, (&H205, 0), (&H202, 0))}
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Controle, {Message.Create(Controle.Handle, Mensagem.Item1, New IntPtr(Mensagem.Item2), New IntPtr(Ponto.Y << 16 Or Ponto.X))})
        Next
    End Sub

    ''' <summary>The environment variable, or padrao when it is not set.</summary>
    Function Env(nome As String, padrao As String) As String
        Dim valor As String = Environment.GetEnvironmentVariable(nome)
        Return If(String.IsNullOrEmpty(valor), padrao, valor)
    End Function

End Module
