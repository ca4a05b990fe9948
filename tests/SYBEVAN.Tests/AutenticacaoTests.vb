Imports System.IO
Imports System.Reflection
Imports SYBEVAN

''' <summary>
''' The SQL editor's saved connection profiles (FrmAutenticacaoRegistro) and the signed-in user's
''' password change (FrmAlterarSenha), through the program's screens under Xvfb, each on new data
''' files in a temporary folder.
''' </summary>
<Collection("TelasDispositivos")>
Public Class AutenticacaoTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-autenticacao-" & Guid.NewGuid().ToString("N"))
    ' The language files beside the program: the new database's start reads them.
    Private ReadOnly Estado As New EstadoDoPrograma(ComIdiomas:=True)
    Private ReadOnly Usuario As String = bancodedados.UsuarioLogado
    Private ReadOnly IdUsuario As String = bancodedados.IdUsuarioLogado

    Public Sub New()
        EstadoDoPrograma.NovosDados(Pasta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        bancodedados.UsuarioLogado = Usuario
        bancodedados.IdUsuarioLogado = IdUsuario
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Contar(Sql As String, ParamArray Valores() As Object) As Long
        Using Conexao As New System.Data.SQLite.SQLiteConnection("Data Source=" & bancodedados.cBancoDados)
            Conexao.Open()
            Using Comando = Conexao.CreateCommand()
                Comando.CommandText = Sql
                For Each Valor In Valores
                    Comando.Parameters.AddWithValue(Nothing, Valor)
                Next
                Return Convert.ToInt64(Comando.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>Runs the action while a timer answers each message box (MsgBox) it opens with Resposta.</summary>
    Private Shared Sub Responder(Acao As Action, Resposta As DialogResult)
        Using Relogio As New Timer With {.Interval = 50}
            AddHandler Relogio.Tick, Sub()
                                         For Each Janela In Application.OpenForms.Cast(Of Form).ToList()
                                             If Janela.GetType().Name = "MessageBoxForm" AndAlso Pronta(Janela) Then Janela.DialogResult = Resposta
                                         Next
                                     End Sub
            Relogio.Start()
            Acao()
        End Using
    End Sub

    Private Shared Sub Clicar(Formulario As Object, Nome As String)
        Formulario.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Formulario, New Object() {Formulario, EventArgs.Empty})
    End Sub

    ''' <summary>A new profile form as the profile list's New button opens it, shown, with the database type chosen.</summary>
    Private Shared Function NovoPerfil(TipoBanco As Integer) As FrmAutenticacaoRegistro
        Dim f As New FrmAutenticacaoRegistro()
        f.LblAcao.Text = "novo"
        f.LblCodigoConexao.Text = "0"
        f.TxtTipoBanco.SelectedIndex = 0
        f.Show()
        f.TxtTipoBanco.SelectedIndex = TipoBanco
        Return f
    End Function

    ''' <summary>A new SQLite profile (its type fixes the authentication box on its blank first item) is saved and the dialog closes.</summary>
    <Fact>
    Public Sub PerfilSqliteNovoESalvo()
        Dim f = NovoPerfil(3)
        f.TxtServidor.Text = Path.Combine(Pasta, "dados.db")
        Responder(Sub() Clicar(f, "BntSalvar_Click"), DialogResult.Yes)
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM conexaosql WHERE tipo = 'SQLITE' AND servidor = ?", Path.Combine(Pasta, "dados.db")))
        Assert.True(f.IsDisposed)
    End Sub

    ''' <summary>A new profile refused by the field check (SQL Server with no authentication chosen) keeps its dialog open.</summary>
    <Fact>
    Public Sub PerfilRecusadoDeixaODialogoAberto()
        Dim f = NovoPerfil(1)
        f.TxtServidor.Text = "servidor1"
        Responder(Sub() Clicar(f, "BntSalvar_Click"), DialogResult.OK)
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM conexaosql"))
        Assert.False(f.IsDisposed)
        Assert.True(f.Visible)
        Assert.Equal("servidor1", f.TxtServidor.Text)
        f.Dispose()
    End Sub

    ''' <summary>A profile of another user is not deleted: the deletion reports failure and the row stays.</summary>
    <Fact>
    Public Sub PerfilDeOutroUsuarioNaoEExcluido()
        bancodedados.IdUsuarioLogado = "1"
        Assert.True(bancodedados.SalvarConexaoSQL("SQLITE", Path.Combine(Pasta, "dados.db"), 0, "", ""))
        Dim Id = CInt(Contar("SELECT id FROM conexaosql"))
        bancodedados.IdUsuarioLogado = "2"
        Assert.False(bancodedados.ExcluirConexaoSQL(Id))
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM conexaosql WHERE D_E_L_E_T_ = 'N'"))
        bancodedados.IdUsuarioLogado = "1"
        Assert.True(bancodedados.ExcluirConexaoSQL(Id))
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM conexaosql WHERE D_E_L_E_T_ = 'N'"))
    End Sub

    ''' <summary>A new password of blanks only is refused; the current password stays.</summary>
    <Fact>
    Public Sub NovaSenhaEmBrancoNaoESalva()
        Dim Cripto = Function(Texto As String) bancodedados.Encriptacao.EncryptData(Texto)
        Assert.True(bancodedados.SalvarUsuario(Cripto("bia"), Cripto("s123"), "Bia", Cripto("bia@x"), "", "", "N", "N", "novo", 0, "Qual é a sua fruta favorita?", "uva"))
        bancodedados.UsuarioLogado = "bia"
        Using f As New FrmAlterarSenha()
            f.Show()
            f.TxtSenhaAtual.Text = "s123" : f.TxtNovaSenha.Text = "   "
            f.txtPergunta.Text = "Qual é a sua fruta favorita?" : f.txtResposta.Text = "uva"
            Clicar(f, "BtnSalvar_Click")
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ? AND senha = ?", Cripto("bia"), Cripto("s123")))
    End Sub

    ''' <summary>A new user with the answer to the security question left empty is not saved.</summary>
    <Fact>
    Public Sub UsuarioSemRespostaNaoESalvo()
        Using f As New FrmUsuario()
            f.lblAcao.Text = "novo" : f.lblCodigo.Text = "0"
            f.Show()
            f.txtUsuario.Text = "dora" : f.txtSenha.Text = "s1" : f.txtNome.Text = "Dora" : f.txtEmail.Text = "dora@x"
            f.txtPergunta.Text = "Qual é a sua fruta favorita?"
            Clicar(f, "BtnSalvar_Click")
        End Using
        Assert.Equal(0L, Contar("SELECT COUNT(*) FROM usuarios WHERE usuario = ?", bancodedados.Encriptacao.EncryptData("dora")))
    End Sub

End Class
