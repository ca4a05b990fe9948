Imports System.IO
Imports SYBEVAN

''' <summary>
''' The SQL editor's other jobs (connection profiles, script generators, result grid, query tabs,
''' properties), driven through the forms' own buttons, with the program's INI file and database
''' in a temporary folder. The servers are named by the same SYBEVAN_PG_* / SYBEVAN_MYSQL_*
''' variables as EditorSqlTests.
''' </summary>
Public Class EditorSqlJobsTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-editorjobs-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Pasta)
        Licensas.ArquivoINI = Path.Combine(Pasta, "sybevan.ini")
        bancodedados.cBancoDados = Path.Combine(Pasta, "banco.sybevan")
        bancodedados.CONNECTION_STRING = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & bancodedados.cBancoDados & ";Jet OLEDB:Engine Type=5"
        bancodedados.CheckBancoDados(bancodedados.cBancoDados)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Env(nome As String, padrao As String) As String
        Dim valor As String = Environment.GetEnvironmentVariable(nome)
        Return If(String.IsNullOrEmpty(valor), padrao, valor)
    End Function

    Private Shared Sub Esperar(condicao As Func(Of Boolean))
        Dim limite As DateTime = DateTime.Now.AddSeconds(20)
        Do Until condicao() OrElse DateTime.Now > limite
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs corpo while a timer hands each new modal window to responder (its actions run after
    ''' the window's own loop has started); message boxes are answered Yes.
    ''' </summary>
    Private Shared Sub ComDialogos(responder As Action(Of Form), corpo As Action)
        Dim vistos As New List(Of Form)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso f.Visible AndAlso Not vistos.Contains(f) Then
                                           vistos.Add(f)
                                           If f.GetType().Name = "MessageBoxForm" Then
                                               f.DialogResult = DialogResult.Yes
                                           Else
                                               f.BeginInvoke(Sub() responder(f))
                                           End If
                                       End If
                                   Next
                               End Sub
            t.Start()
            corpo()
            t.Stop()
        End Using
    End Sub

    ''' <summary>
    ''' Configure a connection: the configure button opens FrmAutenticacao, a new PostgreSQL
    ''' profile is saved and opened; the INI keeps user and password encrypted, the saved profile
    ''' is found again through FrmAutenticacaoConsulta, the editor lists the server's databases and
    ''' choosing one lists its tables.
    ''' </summary>
    <Fact>
    Public Sub ConfigurarConexaoPostgreSQLTrocarBanco()
        Dim servidor As String = Env("SYBEVAN_PG_HOST", "127.0.0.1")
        Dim usuario As String = Env("SYBEVAN_PG_USER", "sybevan")
        Dim senha As String = Env("SYBEVAN_PG_PASSWORD", "sybevan")
        Dim banco As String = Env("SYBEVAN_PG_DATABASE", "sybevan_test")
        Using form As New FrmEditorSQL()
            form.Show()
            ComDialogos(Sub(f)
                            Dim aut = TryCast(f, FrmAutenticacao)
                            If aut Is Nothing Then Return
                            aut.TxtTipoBanco.SelectedIndex = 6
                            aut.TxtServidor.Text = servidor
                            aut.TxtPorta.Value = CInt(Env("SYBEVAN_PG_PORT", "5432"))
                            aut.TxtUsuario.Text = usuario
                            aut.TxtSenha.Text = senha
                            aut.BtnSalvarConexao.PerformClick()
                            aut.BtnAbrirBanco.PerformClick()
                        End Sub,
                        Sub() form.BtnDataBaseConfig.PerformClick())

            Dim usuarioIni As String = ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Usuario", "")
            Assert.NotEqual(usuario, usuarioIni)
            Assert.Equal(usuario, bancodedados.Encriptacao.DecryptData(usuarioIni))
            Assert.Equal(senha, bancodedados.Encriptacao.DecryptData(ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Senha", "")))

            ' The saved profile is listed by the saved-connections dialog and chosen from there.
            Dim escolhido As String = ""
            ComDialogos(Sub(f)
                            If TypeOf f Is FrmAutenticacao Then
                                CType(f, FrmAutenticacao).BntBuscarConexoesSalvas.PerformClick()
                                escolhido = CType(f, FrmAutenticacao).TxtUsuario.Text
                                CType(f, FrmAutenticacao).BtnAbrirBanco.PerformClick()
                            ElseIf TypeOf f Is FrmAutenticacaoConsulta Then
                                Dim consulta = CType(f, FrmAutenticacaoConsulta)
                                Dim linha = consulta.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(2).Text = servidor)
                                linha.Focused = True
                                linha.Selected = True
                                consulta.BtnConectar.PerformClick()
                            End If
                        End Sub,
                        Sub() form.BtnDataBaseConfig.PerformClick())
            Assert.Equal(usuario, escolhido)

            Dim item As ToolStripMenuItem = form.BtnBancos.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = banco)
            item.PerformClick()
            Esperar(Function() form.TvTabelas.Nodes.ContainsKey("Tabelas"))
            Assert.True(item.Checked)
            Assert.Equal(banco, form.LblBancoConectado.Text)
            Assert.Equal(banco, ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "BancoDados", ""))
            Assert.True(form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        End Using
    End Sub

End Class
