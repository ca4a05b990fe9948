Imports System.IO
Imports SYBEVAN

''' <summary>
''' The SQL editor (FrmEditorSQL) opens a connection, lists the server's databases, runs a script
''' with the execute button and lists the tables of the open database, on SQLite (a file) and on
''' the MariaDB and PostgreSQL servers named by SYBEVAN_MYSQL_HOST/PORT/USER/PASSWORD/DATABASE and
''' SYBEVAN_PG_HOST/PORT/USER/PASSWORD/DATABASE (defaults 127.0.0.1, 3306 / 5432, sybevan,
''' sybevan, sybevan_test).
''' </summary>
Public Class EditorSqlTests
    Implements IDisposable

    Private ReadOnly Pasta As String = Path.Combine(Path.GetTempPath(), "sybevan-editorsql-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Estado As New EstadoDoPrograma()

    ''' <summary>The program's INI file and database in a temporary folder, as at a first start.</summary>
    Public Sub New()
        EstadoDoPrograma.NovosDados(Pasta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Waits until the table listing started by opening the connection has ended (it clears
    ''' LblNoClicado last) and the tree holds the given table, if one is given.
    ''' </summary>
    Private Shared Sub EsperarArvore(form As FrmEditorSQL, Optional tabela As String = "")
        Esperar(Function() form.LblNoClicado.Text = "" AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas") AndAlso
                           (tabela = "" OrElse form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & tabela)))
    End Sub

    ''' <summary>
    ''' Shows the editor (its Load reads the INI), sets the connection the way FrmAutenticacao
    ''' leaves it (user and password encrypted) and opens it, waiting for the tables tree.
    ''' </summary>
    Private Shared Function AbrirEditor(tipo As String, servidor As String, banco As String, usuario As String, senha As String, porta As Integer) As FrmEditorSQL
        Dim form As New FrmEditorSQL()
        form.Show()
        FuncoesSQL.TIPO_BANCO_SELECIONADO = tipo
        FuncoesSQL.BancoConexao = banco
        FuncoesSQL.UsuarioSelecionado = bancodedados.Encriptacao.EncryptData(usuario)
        FuncoesSQL.SenhaSelecionada = bancodedados.Encriptacao.EncryptData(senha)
        FuncoesSQL.PortaSelecionada = porta
        form.AbrirConexao(servidor)
        EsperarArvore(form)
        Return form
    End Function

    Private Shared Function AbrirMariaDB() As FrmEditorSQL
        Return AbrirEditor("MYSQL", Env("SYBEVAN_MYSQL_HOST", "127.0.0.1"), Env("SYBEVAN_MYSQL_DATABASE", "sybevan_test"),
                           Env("SYBEVAN_MYSQL_USER", "sybevan"), Env("SYBEVAN_MYSQL_PASSWORD", "sybevan"), CInt(Env("SYBEVAN_MYSQL_PORT", "3306")))
    End Function

    Private Shared Function AbrirPostgreSQL() As FrmEditorSQL
        Return AbrirEditor("POSTGRES", Env("SYBEVAN_PG_HOST", "127.0.0.1"), Env("SYBEVAN_PG_DATABASE", "sybevan_test"),
                           Env("SYBEVAN_PG_USER", "sybevan"), Env("SYBEVAN_PG_PASSWORD", "sybevan"), CInt(Env("SYBEVAN_PG_PORT", "5432")))
    End Function

    ''' <summary>
    ''' Types the script into a new query tab and presses Execute, waiting until the run ends.
    ''' Returns the tab's suffix.
    ''' </summary>
    Private Shared Function Executar(form As FrmEditorSQL, script As String) As String
        form.BtnQueryNovo.PerformClick()
        Dim aba As String = form.BtnFecharAbaAtiva.Tag
        Dim editor As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "TxtQuery" & aba)
        editor.Text = script
        form.BtnQueryExecutar.PerformClick()
        Esperar(Function() Not form.BtnParar.Enabled)
        Return aba
    End Function

    Private Shared Function Grade(form As FrmEditorSQL, aba As String) As DataGridView
        Return FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "DgvResultado" & aba)
    End Function

    Private Shared Function Resumo(form As FrmEditorSQL, aba As String) As String
        Return CType(FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "TxtResumo" & aba), RichTextBox).Text
    End Function

    ''' <summary>
    ''' A script that creates and fills a table shows its rows in the grid, and the CREATE reopens
    ''' the connection so the tables tree lists the new table. Returns the table's name.
    ''' </summary>
    Private Shared Function CriarPreencherListar(form As FrmEditorSQL) As String
        Dim tabela As String = "editor_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim aba As String = Executar(form, "CREATE TABLE " & tabela & " (id INTEGER, nome VARCHAR(20));" & vbNewLine &
                                           "INSERT INTO " & tabela & " (id, nome) VALUES (1, 'um');" & vbNewLine &
                                           "INSERT INTO " & tabela & " (id, nome) VALUES (2, 'dois');" & vbNewLine &
                                           "SELECT id, nome FROM " & tabela & " ORDER BY id")
        Dim dgv As DataGridView = Grade(form, aba)
        Assert.Equal(2, dgv.Rows.Count)
        Assert.Equal("dois", dgv.Rows(1).Cells("nome").Value.ToString())
        Assert.DoesNotContain("[error]", Resumo(form, aba))

        EsperarArvore(form, tabela)
        Assert.True(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & tabela))
        Return tabela
    End Function

    ''' <summary>Drops the test table through the editor, so the servers keep no test tables.</summary>
    Private Shared Sub Excluir(form As FrmEditorSQL, tabela As String)
        Executar(form, "DROP TABLE " & tabela)
        EsperarArvore(form)
        Assert.False(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & tabela))
    End Sub

    <Fact>
    Public Sub SQLiteExecutaScriptEListaTabela()
        Using form As FrmEditorSQL = AbrirEditor("SQLITE", Path.Combine(Pasta, "editor.db"), "", "", "", 0)
            CriarPreencherListar(form)
        End Using
    End Sub

    ''' <summary>An Access file (through the OleDb stand-in): here the program's own database.</summary>
    <Fact>
    Public Sub AccessExecutaScriptEListaTabela()
        Using form As FrmEditorSQL = AbrirEditor("MS ACCESS", bancodedados.cBancoDados, "", "", "", 0)
            Excluir(form, CriarPreencherListar(form))
        End Using
    End Sub

    <Fact>
    Public Sub MariaDBExecutaScriptEListaTabela()
        Using form As FrmEditorSQL = AbrirMariaDB()
            Excluir(form, CriarPreencherListar(form))
        End Using
    End Sub

    <Fact>
    Public Sub PostgreSQLExecutaScriptEListaTabela()
        Using form As FrmEditorSQL = AbrirPostgreSQL()
            Excluir(form, CriarPreencherListar(form))
        End Using
    End Sub

    ''' <summary>
    ''' The databases button lists the server's databases, with the connected one checked.
    ''' </summary>
    <Fact>
    Public Sub PostgreSQLListaBancosDoServidor()
        Using form As FrmEditorSQL = AbrirPostgreSQL()
            form.MostrarBancosServidor(FuncoesSQL.BancoConexao)
            Dim item As ToolStripMenuItem = form.BtnBancos.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = FuncoesSQL.BancoConexao)
            Assert.True(item.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' Selecting a table in the tree lists its columns, and "Select Top 1000" writes the engine's
    ''' query into a new tab and runs it (the setting is on in a new database).
    ''' </summary>
    <Fact>
    Public Sub PostgreSQLColunasESelectTop1000()
        Using form As FrmEditorSQL = AbrirPostgreSQL()
            Dim tabela As String = CriarPreencherListar(form)
            Dim no As TreeNode = form.TvTabelas.Nodes("Tabelas").Nodes("Table_" & tabela)
            form.TvTabelas.SelectedNode = no
            Assert.Equal(2, no.Nodes.Count)
            Assert.Equal("id", no.Nodes(0).Tag)

            form.SelectTop1000ToolStripMenuItem.PerformClick()
            Dim aba As String = form.BtnFecharAbaAtiva.Tag
            Dim editor As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "TxtQuery" & aba)
            Assert.Equal("SELECT " & vbCrLf & vbTab & "  id" & vbCrLf & vbTab & ", nome" & vbCrLf & " FROM public." & tabela & " LIMIT 1000;", editor.Text)
            Esperar(Function() Not form.BtnParar.Enabled)
            Assert.Equal(2, Grade(form, aba).Rows.Count)
            Excluir(form, tabela)
        End Using
    End Sub

    ''' <summary>
    ''' A wrong statement puts its error in the summary, and the statement after it still runs.
    ''' </summary>
    <Fact>
    Public Sub ErroNaoImpedeProximaInstrucao()
        Using form As FrmEditorSQL = AbrirEditor("SQLITE", Path.Combine(Pasta, "editor.db"), "", "", "", 0)
            Dim aba As String = Executar(form, "SELECT * FROM tabela_que_nao_existe; SELECT 7 AS sete")
            Assert.Contains("[error]", Resumo(form, aba))
            Assert.Contains("tabela_que_nao_existe", Resumo(form, aba))
            Assert.Equal("7", Grade(form, aba).Rows(0).Cells("sete").Value.ToString())
        End Using
    End Sub

End Class
