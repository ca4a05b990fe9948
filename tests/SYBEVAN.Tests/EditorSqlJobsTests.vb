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
    ' The tab buttons find a tab by the language file's texts: the program's idiomas files stand beside it.
    Private ReadOnly Estado As New EstadoDoPrograma(ComIdiomas:=True)

    Public Sub New()
        EstadoDoPrograma.NovosDados(Pasta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The clicked table's column lists are module-wide: leave none for the next test.
        FuncoesSQL.CAMPOS_TABELA = ""
        FuncoesSQL.CAMPOS_CRIAR_TABELA = ""
        FuncoesSQL.CAMPOS_VALORES_INSERIR = ""
        FuncoesSQL.CAMPOS_VALORES_UPDATE = ""
        Estado.Dispose()
        Try
            Directory.Delete(Pasta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Runs corpo while a timer hands each new modal window to responder (its actions run after
    ''' the window's own loop has started); message boxes are answered Yes.
    ''' </summary>
    Private Shared Sub ComDialogos(responder As Action(Of Form), corpo As Action)
        Dim vistos As New List(Of Form)
        Dim falha As Exception = Nothing
        Dim limite As DateTime = DateTime.Now.AddSeconds(20)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not f.Modal OrElse Not f.Visible Then Continue For
                                       If DateTime.Now > limite Then
                                           ' A window nobody answered: close it so the test ends.
                                           f.DialogResult = DialogResult.Cancel
                                       ElseIf Pronta(f) AndAlso Not vistos.Contains(f) Then
                                           vistos.Add(f)
                                           If f.GetType().Name = "MessageBoxForm" Then
                                               f.DialogResult = DialogResult.Yes
                                           Else
                                               f.BeginInvoke(Sub()
                                                                 Try
                                                                     responder(f)
                                                                 Catch ex As Exception
                                                                     falha = ex
                                                                     f.DialogResult = DialogResult.Cancel
                                                                 End Try
                                                             End Sub)
                                           End If
                                       End If
                                   Next
                               End Sub
            t.Start()
            corpo()
            t.Stop()
        End Using
        If falha IsNot Nothing Then Throw New Exception("Dialog: " & falha.Message, falha)
    End Sub

    ''' <summary>
    ''' Configure a connection: the configure button opens FrmAutenticacao, a PostgreSQL
    ''' connection is filled in and opened; the INI keeps user and password encrypted, the editor
    ''' lists the server's databases and choosing one lists its tables.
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
                            aut.BtnAbrirBanco.PerformClick()
                        End Sub,
                        Sub() form.BtnDataBaseConfig.PerformClick())

            Dim usuarioIni As String = ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Usuario", "")
            Assert.NotEqual(usuario, usuarioIni)
            Assert.Equal(usuario, bancodedados.Encriptacao.DecryptData(usuarioIni))
            Assert.Equal(senha, bancodedados.Encriptacao.DecryptData(ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Senha", "")))

            Dim item As ToolStripMenuItem = form.BtnBancos.DropDownItems.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = banco)
            item.PerformClick()
            Esperar(Function() form.TvTabelas.Nodes.ContainsKey("Tabelas"))
            Assert.True(item.Checked)
            Assert.Equal(banco, form.LblBancoConectado.Text)
            Assert.Equal(banco, ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "BancoDados", ""))
            Assert.True(form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        End Using
    End Sub


    ''' <summary>Shows the editor and opens a SQLite file the way FrmAutenticacao leaves the selection.</summary>
    Private Function AbrirSQLite() As FrmEditorSQL
        Dim form As New FrmEditorSQL()
        form.Show()
        FuncoesSQL.TIPO_BANCO_SELECIONADO = "SQLITE"
        FuncoesSQL.BancoConexao = ""
        FuncoesSQL.UsuarioSelecionado = ""
        FuncoesSQL.SenhaSelecionada = ""
        form.AbrirConexao(Path.Combine(Pasta, "jobs.db"))
        Esperar(Function() form.LblNoClicado.Text = "" AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        Return form
    End Function

    ''' <summary>Shows the editor and opens the MariaDB database the way FrmAutenticacao leaves the selection.</summary>
    Private Shared Function AbrirMariaDB() As FrmEditorSQL
        Dim form As New FrmEditorSQL()
        form.Show()
        FuncoesSQL.TIPO_BANCO_SELECIONADO = "MYSQL"
        FuncoesSQL.BancoConexao = Env("SYBEVAN_MYSQL_DATABASE", "sybevan_test")
        FuncoesSQL.UsuarioSelecionado = bancodedados.Encriptacao.EncryptData(Env("SYBEVAN_MYSQL_USER", "sybevan"))
        FuncoesSQL.SenhaSelecionada = bancodedados.Encriptacao.EncryptData(Env("SYBEVAN_MYSQL_PASSWORD", "sybevan"))
        FuncoesSQL.PortaSelecionada = CInt(Env("SYBEVAN_MYSQL_PORT", "3306"))
        form.AbrirConexao(Env("SYBEVAN_MYSQL_HOST", "127.0.0.1"))
        Esperar(Function() form.LblNoClicado.Text = "" AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        Return form
    End Function

    Private Shared Function Editor(form As FrmEditorSQL) As FastColoredTextBoxNS.FastColoredTextBox
        Return FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "TxtQuery" & form.BtnFecharAbaAtiva.Tag)
    End Function

    Private Shared Function Resumo(form As FrmEditorSQL) As String
        Return CType(FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "TxtResumo" & form.BtnFecharAbaAtiva.Tag), RichTextBox).Text
    End Function

    Private Shared Function Grade(form As FrmEditorSQL) As DataGridView
        Return FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "DgvResultado" & form.BtnFecharAbaAtiva.Tag)
    End Function

    ''' <summary>Runs the script in the active tab (a new one when pedido) and waits for the run and the tree.</summary>
    Private Shared Sub Executar(form As FrmEditorSQL, Optional script As String = Nothing)
        If script IsNot Nothing Then
            form.BtnQueryNovo.PerformClick()
            Editor(form).Text = script
        End If
        form.BtnQueryExecutar.PerformClick()
        Esperar(Function() Not form.BtnParar.Enabled)
        Esperar(Function() form.LblNoClicado.Text <> "Carregando..." AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas"))
    End Sub

    ''' <summary>Clicks a table in the tree, as the mouse does (select, then click).</summary>
    Private Shared Function ClicarTabela(form As FrmEditorSQL, tabela As String) As TreeNode
        Dim no As TreeNode = form.TvTabelas.Nodes("Tabelas").Nodes("Table_" & tabela)
        form.TvTabelas.SelectedNode = no
        form.GetType().GetMethod("TvTabelas_NodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(form, {form.TvTabelas, New TreeNodeMouseClickEventArgs(no, MouseButtons.Left, 1, 0, 0)})
        Return no
    End Function

    ''' <summary>
    ''' Script generators on a clicked table: the CREATE script builds a like table, SELECT reads
    ''' its rows, INSERT/UPDATE/DELETE/DROP name every column or the table; copy, rename and
    ''' delete write scripts that, run, change the tree; refresh lists the columns again.
    ''' </summary>
    <Fact>
    Public Sub GeradoresDeScriptSQLite()
        Using form As FrmEditorSQL = AbrirSQLite()
            ' Each statement is sent once: a second CREATE INDEX would fail.
            Executar(form, "CREATE TABLE pessoa (id INTEGER, nome VARCHAR(20)); CREATE INDEX pessoa_id ON pessoa (id); INSERT INTO pessoa VALUES (1, 'ana')")
            Assert.DoesNotContain("[error]", Resumo(form))
            ClicarTabela(form, "pessoa")

            form.CREATETABLEToolStripMenuItem.PerformClick()
            Assert.StartsWith("CREATE TABLE pessoa (", Editor(form).Text)
            Editor(form).Text = Editor(form).Text.Replace("TABLE pessoa", "TABLE pessoa_like")
            Executar(form)
            Assert.True(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_pessoa_like"))

            ClicarTabela(form, "pessoa")
            form.SELECTToolStripMenuItem.PerformClick()
            Executar(form)
            Assert.Equal("ana", Grade(form).Rows(0).Cells("nome").Value.ToString())

            form.INSERTToolStripMenuItem.PerformClick()
            Assert.Matches("^INSERT INTO pessoa\(\s*id\s*, nome\s*\)\s*VALUES \(\s*<id .*>\s*, <nome .*>\s*\)$", Editor(form).Text)
            form.UPDATEToolStripMenuItem.PerformClick()
            Assert.Matches("^UPDATE pessoa SET\s*\[id\] =  <id .*>\s*, \[nome\] =  <nome .*>\s*WHERE", Editor(form).Text)
            form.DROPTABLEToolStripMenuItem.PerformClick()
            Assert.Equal("DROP TABLE pessoa", Editor(form).Text)
            form.DELETEToolStripMenuItem.PerformClick()
            Assert.StartsWith("DELETE FROM pessoa WHERE", Editor(form).Text)

            ' Refresh lists the columns of the selected table again.
            form.TvTabelas.Nodes("Tabelas").Nodes("Table_pessoa").Nodes.Clear()
            form.BtnAtualizarTabela.PerformClick()
            Assert.Equal(2, form.TvTabelas.Nodes("Tabelas").Nodes("Table_pessoa").Nodes.Count)

            ' Copy: a new table with the rows.
            form.BackupToolStripMenuItem1.PerformClick()
            Dim copia As String = Text.RegularExpressions.Regex.Match(Editor(form).Text, "INSERT INTO (\S+)").Groups(1).Value
            Executar(form)
            Assert.True(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & copia))

            ' Rename: the new name is typed over the selected placeholder.
            ClicarTabela(form, "pessoa_like")
            form.BtnRenomearTabela.PerformClick()
            Assert.Equal("[nome_da_nova_tabela]", Editor(form).SelectedText)
            Editor(form).SelectedText = "pessoa_nova"
            Executar(form)
            Assert.True(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_pessoa_nova"))
            Assert.False(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_pessoa_like"))

            ' On an Oracle connection the rename script takes that database's syntax.
            ClicarTabela(form, "pessoa_nova")
            FuncoesSQL.TIPO_BANCO_SELECIONADO = "ORACLE"
            form.BtnRenomearTabela.PerformClick()
            FuncoesSQL.TIPO_BANCO_SELECIONADO = "SQLITE"
            Assert.Equal("ALTER TABLE pessoa_nova RENAME TO [nome_da_nova_tabela]", Editor(form).Text)

            ' Delete.
            form.BtnExcluirTabela.PerformClick()
            Executar(form)
            Assert.False(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_pessoa_nova"))
        End Using
    End Sub

    ''' <summary>
    ''' Calls a button's Click handler as a mouse click does (in a dialog under Mono,
    ''' Button.PerformClick does nothing: the button is not selectable there).
    ''' </summary>
    Private Shared Sub Clicar(f As Form, metodo As String)
        f.GetType().GetMethod(metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {f, EventArgs.Empty})
    End Sub

    ''' <summary>Finds an item of the active tab's result navigator by its name (plus the tab suffix).</summary>
    Private Shared Function ItemNavegador(form As FrmEditorSQL, nome As String) As ToolStripItem
        Dim navegador As BindingNavigator = FuncoesSQL.RecursiveFindControl(form.ControleTabSQL, "BindingNavigator" & form.BtnFecharAbaAtiva.Tag)
        Return navegador.Items(nome & form.BtnFecharAbaAtiva.Tag)
    End Function

    ''' <summary>The control and all the controls inside it.</summary>
    Private Shared Function Controles(raiz As Control) As List(Of Control)
        Dim lista As New List(Of Control) From {raiz}
        For Each filho As Control In raiz.Controls
            lista.AddRange(Controles(filho))
        Next
        Return lista
    End Function

    ''' <summary>
    ''' Answers a file dialog (Mono's) with its own controls. Mono opens the dialog in the folder
    ''' its saved state (~/.mono/mwf_config) names and refuses any file while that folder is gone
    ''' ("Desktop://" without a Desktop folder, a test's deleted temporary folder), so its file list
    ''' is first moved, as entering a folder does, to one that stays: the tests' own folder, where
    ''' a clean machine's dialog starts. Then the list's selection is cleared (a selected folder
    ''' would be entered instead) and the full path(s) typed and confirmed.
    ''' </summary>
    Private Shared Sub ResponderArquivo(f As Form, arquivo As String)
        Dim todos As List(Of Control) = Controles(f)
        Dim lista As ListView = todos.OfType(Of ListView).Single()
        Dim pasta As String = Path.GetDirectoryName(GetType(EditorSqlJobsTests).Assembly.Location)
        lista.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(lista, {Nothing, pasta})
        lista.SelectedItems.Clear()
        todos.OfType(Of ComboBox).First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = arquivo
        todos.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Open").PerformClick()
    End Sub

    ''' <summary>
    ''' Result grid: select all, copy with headers, copy the selection, search a column (Enter
    ''' steps through the matches), save as CSV and export to Excel through FrmExportarSQL.
    ''' </summary>
    <Fact>
    Public Sub GradeDeResultadoSQLite()
        Using form As FrmEditorSQL = AbrirSQLite()
            Executar(form, "CREATE TABLE fruta (id INTEGER, nome VARCHAR(20)); INSERT INTO fruta VALUES (1, 'uva'); INSERT INTO fruta VALUES (2, 'pera'); INSERT INTO fruta VALUES (3, 'uvaia')")
            Executar(form, "SELECT id, nome FROM fruta ORDER BY id")
            Dim dgv As DataGridView = Grade(form)
            Assert.Equal(3, dgv.Rows.Count)

            form.BtnMenuGridSelecionar.PerformClick()
            Assert.Equal(6, dgv.SelectedCells.Count)

            form.BtnMenuGridCopiarTudo.PerformClick()
            Dim linhas As String() = Clipboard.GetText().Replace(vbCr, "").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Each line starts with the (empty) row header cell.
            Assert.Equal({vbTab & "id" & vbTab & "nome", vbTab & "1" & vbTab & "uva", vbTab & "2" & vbTab & "pera", vbTab & "3" & vbTab & "uvaia"}, linhas)

            dgv.ClearSelection()
            dgv.Rows(1).Cells(1).Selected = True
            form.BtnMenuGridCopiar.PerformClick()
            Assert.Equal("pera", Clipboard.GetText())

            ' Search "uva" in the nome column: Enter goes to the first match, Enter again to the next.
            CType(ItemNavegador(form, "TxtCamposConsulta"), ToolStripComboBox).SelectedIndex = 2
            Dim busca = CType(ItemNavegador(form, "TxtBuscarConsulta"), ToolStripTextBox)
            busca.Text = "uva"
            Dim enter = form.GetType().GetMethod("XTxtBuscarConsulta_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            enter.Invoke(form, {busca, New KeyEventArgs(Keys.Enter)})
            Assert.Equal(0, dgv.CurrentCell.RowIndex)
            Assert.Equal("2 ocorrencia(s)...", ItemNavegador(form, "LblRegistrosEncontrados").Text)
            enter.Invoke(form, {busca, New KeyEventArgs(Keys.Enter)})
            Assert.Equal(2, dgv.CurrentCell.RowIndex)

            Dim csv As String = Path.Combine(Pasta, "fruta.csv")
            ComDialogos(Sub(f) ResponderArquivo(f, csv), Sub() ItemNavegador(form, "BtnResultadoSalvar").PerformClick())
            Assert.Equal({"id;nome", "1;uva", "2;pera", "3;uvaia"}, File.ReadAllLines(csv))

            Dim xlsx As String = Path.Combine(Pasta, "fruta.xlsx")
            ComDialogos(Sub(f)
                            If TypeOf f Is FrmExportarSQL Then
                                Clicar(f, "BtnSelecionar_Click")
                                Clicar(f, "BtnExportar_Click")
                            Else
                                ResponderArquivo(f, xlsx)
                            End If
                        End Sub,
                        Sub() ItemNavegador(form, "BtnResultadoSalvarSQL").PerformClick())
            Assert.True(File.Exists(xlsx))
        End Using
    End Sub

    ''' <summary>
    ''' Properties: each option is saved through FrmEditorSqlPropriedades (confirming the question)
    ''' and shown again when the dialog is opened the next time.
    ''' </summary>
    <Fact>
    Public Sub PropriedadesSalvasELidasDeNovo()
        Using form As New FrmEditorSQL()
            form.Show()
            Dim antes As Boolean() = Nothing
            ComDialogos(Sub(f)
                            If TypeOf f Is FrmEditorSqlPropriedades Then
                                Dim p = CType(f, FrmEditorSqlPropriedades)
                                antes = {p.ChkExecutaConsultaSQL.Checked, p.chkFecharGuiaBotaoMeio.Checked, p.ChkStringMemo.Checked, p.ChkAbrirBancoAbertura.Checked}
                                p.ChkExecutaConsultaSQL.Checked = Not antes(0)
                                p.chkFecharGuiaBotaoMeio.Checked = Not antes(1)
                                p.ChkStringMemo.Checked = Not antes(2)
                                p.ChkAbrirBancoAbertura.Checked = Not antes(3)
                                Clicar(p, "BtnSalvar_Click")
                            Else
                                f.DialogResult = DialogResult.OK
                            End If
                        End Sub,
                        Sub() form.BtnPropriedades.PerformClick())
            Assert.NotNull(antes)

            Dim depois As Boolean() = Nothing
            ComDialogos(Sub(f)
                            Dim p = CType(f, FrmEditorSqlPropriedades)
                            depois = {p.ChkExecutaConsultaSQL.Checked, p.chkFecharGuiaBotaoMeio.Checked, p.ChkStringMemo.Checked, p.ChkAbrirBancoAbertura.Checked}
                            p.DialogResult = DialogResult.Cancel
                        End Sub,
                        Sub() form.BtnPropriedades.PerformClick())
            Assert.Equal(antes.Select(Function(v) Not v).ToArray(), depois)
        End Using
    End Sub

    ''' <summary>
    ''' Query tabs: Open loads several .sql files into their own tabs and lists them as recent;
    ''' save writes the tab back, save as writes a new file; a bookmark is listed and jumped to;
    ''' close all but this, close the tab and close all (each confirmed); a recent file reopens.
    ''' </summary>
    <Fact>
    Public Sub AbasDeConsulta()
        Dim a As String = Path.Combine(Pasta, "a.sql")
        Dim b As String = Path.Combine(Pasta, "b.sql")
        File.WriteAllText(a, "SELECT 1;" & vbCrLf & "SELECT 2;")
        File.WriteAllText(b, "SELECT 3;")
        Using form As New FrmEditorSQL()
            form.Show()
            ComDialogos(Sub(f) ResponderArquivo(f, """" & a & """ """ & b & """"), Sub() form.BtnQueryAbrir.PerformButtonClick())
            Dim abas = form.ControleTabSQL.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToList()
            Assert.Contains(a, abas)
            Assert.Contains(b, abas)
            Assert.Equal(b, form.ControleTabSQL.SelectedTab.Text)
            Assert.Equal("SELECT 3;", Editor(form).Text.Trim())
            Dim recentes = form.BtnQueryAbrir.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToList()
            Assert.Contains(a, recentes)
            Assert.Contains(b, recentes)

            Editor(form).Text = "SELECT 4;"
            form.SalvarToolStripMenuItem.PerformClick()
            Assert.Equal("SELECT 4;", File.ReadAllText(b))
            Dim c As String = Path.Combine(Pasta, "c.sql")
            ComDialogos(Sub(f) ResponderArquivo(f, c), Sub() form.SalvarComoToolStripMenuItem.PerformClick())
            Assert.Equal("SELECT 4;", File.ReadAllText(c))

            ' Bookmark on line 2, listed in the go-to menu, which moves the caret back there.
            Editor(form).Text = "SELECT 5;" & vbCrLf & "SELECT 6;" & vbCrLf & "SELECT 7;"
            Editor(form).SelectionStart = Editor(form).Text.IndexOf("SELECT 6")
            form.BookmarkPlusButton.PerformClick()
            Editor(form).SelectionStart = 0
            form.GetType().GetMethod("GotoButton_DropDownOpening", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form, {form.GotoButton, EventArgs.Empty})
            Assert.Equal(1, form.GotoButton.DropDownItems.Count)
            form.GotoButton.DropDownItems(0).PerformClick()
            Assert.Equal(1, Editor(form).Selection.Start.iLine)

            form.BtnQueryNovo.PerformClick()
            Dim total As Integer = form.ControleTabSQL.TabCount
            Assert.True(total >= 3)
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharTodasAbasExcetoAtiva.PerformClick())
            Assert.Equal(1, form.ControleTabSQL.TabCount)
            form.BtnQueryNovo.PerformClick()
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharAbaAtiva.PerformClick())
            Assert.Equal(1, form.ControleTabSQL.TabCount)
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharTodasAbas.PerformClick())
            Assert.Equal(0, form.ControleTabSQL.TabCount)

            form.BtnQueryAbrir.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = a).PerformClick()
            Assert.Equal(a, form.ControleTabSQL.SelectedTab.Text)
            Assert.StartsWith("SELECT 1;", Editor(form).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Tables tree on MariaDB: the details dialog (FrmEditorSQLCampos) lists the table's columns with
    ''' their nullability and finds one by name; the tree search marks the matching table.
    ''' </summary>
    <Fact>
    Public Sub DetalhesEPesquisaNaArvoreMariaDB()
        Using form As FrmEditorSQL = AbrirMariaDB()
            Dim tabela As String = "campos_" & Guid.NewGuid().ToString("N").Substring(0, 8)
            Executar(form, "CREATE TABLE " & tabela & " (id INTEGER NOT NULL, nome VARCHAR(20))")
            Try
                ClicarTabela(form, tabela)
                Dim colunas As Integer = 0
                Dim nulos As String() = Nothing
                Dim achado As Integer = -1
                ComDialogos(Sub(f)
                                Dim campos = CType(f, FrmEditorSQLCampos)
                                colunas = campos.ListView1.Items.Count
                                nulos = campos.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(4).Text.Trim()).ToArray()
                                campos.TxtCampo.Text = "nome"
                                Clicar(campos, "BtnProcurar_Click")
                                achado = campos.ListView1.SelectedItems(0).Index
                                campos.Close()
                            End Sub,
                            Sub() form.ToolStripMenuDetalhes.PerformClick())
                Assert.Equal(2, colunas)
                Assert.Equal({"NOT NULL", "NULL"}, nulos)
                Assert.Equal(1, achado)

                form.TxtProcurarTabela.Text = tabela
                form.GetType().GetMethod("TxtProcurarTabela_KeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(form, {form.TxtProcurarTabela, New KeyEventArgs(Keys.Enter)})
                Assert.Equal(Drawing.Color.LightSteelBlue, form.TvTabelas.Nodes("Tabelas").Nodes("Table_" & tabela).BackColor)
            Finally
                Executar(form, "DROP TABLE " & tabela)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A connection profile saved from an editor keeps the database that editor shows: the saved
    ''' MariaDB profile, opened from the dialog, connects to it again.
    ''' </summary>
    <Fact>
    Public Sub PerfilSalvoAbreOBancoDoEditorMariaDB()
        Using form As FrmEditorSQL = AbrirMariaDB()
            ComDialogos(Sub(f)
                            Dim aut = TryCast(f, FrmAutenticacao)
                            If aut Is Nothing Then Return
                            aut.BtnNovaConexao.PerformClick()
                            aut.TxtTipoBanco.SelectedIndex = 4
                            aut.TxtServidor.Text = Env("SYBEVAN_MYSQL_HOST", "127.0.0.1")
                            aut.TxtPorta.Value = CInt(Env("SYBEVAN_MYSQL_PORT", "3306"))
                            aut.TxtUsuario.Text = Env("SYBEVAN_MYSQL_USER", "sybevan")
                            aut.TxtSenha.Text = Env("SYBEVAN_MYSQL_PASSWORD", "sybevan")
                            aut.BtnSalvarConexao.PerformClick()
                            aut.BtnAbrirBanco.PerformClick()
                        End Sub,
                        Sub() form.BtnDataBaseConfig.PerformClick())
            Esperar(Function() form.LblNoClicado.Text = "" AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas"))
            Assert.Equal(Env("SYBEVAN_MYSQL_DATABASE", "sybevan_test"), form.BtnBancos.Text)
            Assert.True(form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        End Using
    End Sub

    ''' <summary>
    ''' "Renomear" on a MariaDB table: the script runs once, without an error, and the tree lists the
    ''' table under its new name only.
    ''' </summary>
    <Fact>
    Public Sub RenomearTabelaMariaDB()
        Using form As FrmEditorSQL = AbrirMariaDB()
            Dim tabela As String = "renomear_" & Guid.NewGuid().ToString("N").Substring(0, 8)
            Executar(form, "CREATE TABLE " & tabela & " (id INTEGER)")
            Try
                ClicarTabela(form, tabela)
                form.BtnRenomearTabela.PerformClick()
                Editor(form).SelectedText = tabela & "_novo"
                Executar(form)
                Assert.DoesNotContain("[error]", Resumo(form))
                Assert.True(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & tabela & "_novo"))
                Assert.False(form.TvTabelas.Nodes("Tabelas").Nodes.ContainsKey("Table_" & tabela))
            Finally
                Executar(form, "DROP TABLE IF EXISTS " & tabela & "; DROP TABLE IF EXISTS " & tabela & "_novo")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The editor in a tab of the main window: "close all but this" keeps the active query tab and
    ''' "close all" closes every one (each confirmed), and the window goes on painting.
    ''' </summary>
    <Fact>
    Public Sub FecharAbasNoEditorDaJanelaPrincipal()
        Dim tela As FrmTelaInicial = SYBEVAN.My.MyProject.Forms.FrmTelaInicial
        tela.Show()
        dispositivos.AbrirConexaoGrupoEditorSQL("editorsql", tela.ControleTab)
        Dim form As FrmEditorSQL = Controles(tela.ControleTab).OfType(Of FrmEditorSQL).Single()
        For i As Integer = 1 To 3
            form.BtnQueryNovo.PerformClick()
        Next
        Dim ativa As TabPage = form.ControleTabSQL.SelectedTab
        ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharTodasAbasExcetoAtiva.PerformClick())
        Assert.Equal({ativa}, form.ControleTabSQL.TabPages.Cast(Of TabPage)())
        form.BtnQueryNovo.PerformClick()
        ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharTodasAbas.PerformClick())
        Esperar(Function() False, 1)
        Assert.Equal(0, form.ControleTabSQL.TabCount)
    End Sub

    ''' <summary>
    ''' Closing the selected middle one of three query tabs: the next tab is shown, and it is the one the
    ''' editor's handlers work on: it takes a keystroke (the text is marked changed, the caret's line shown).
    ''' </summary>
    <Fact>
    Public Sub FecharAbaDoMeio()
        Using form As New FrmEditorSQL()
            form.Show()
            For i As Integer = 1 To 3
                form.BtnQueryNovo.PerformClick()
            Next
            form.ControleTabSQL.SelectedIndex = form.ControleTabSQL.TabCount - 2
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharAbaAtiva.PerformClick())
            Dim aba As TabPage = form.ControleTabSQL.SelectedTab
            Dim editor = Controles(aba).OfType(Of FastColoredTextBoxNS.FastColoredTextBox).Single()
            Assert.True(editor.Visible)
            editor.SelectedText = "-"
            GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(editor, {New KeyEventArgs(Keys.OemMinus)})
            Dim rodape As StatusStrip = Controles(aba).OfType(Of StatusStrip).Single(Function(s) s.Name = "StatusStripQuery" & aba.Tag)
            Assert.Equal("Texto alterado", rodape.Items("LblAlterou" & aba.Tag).ToolTipText)
            Assert.Equal("Ln 1", rodape.Items("LblLinha" & aba.Tag).Text)
        End Using
    End Sub

    ''' <summary>
    ''' With query tabs #1-#3 open and #2 closed, "Novo" opens a tab of its own: closing the active
    ''' tab then closes that new one, not #3.
    ''' </summary>
    <Fact>
    Public Sub NovaAbaDepoisDeFecharUmaDoMeio()
        Using form As New FrmEditorSQL()
            form.Show()
            For i As Integer = 1 To 3
                form.BtnQueryNovo.PerformClick()
            Next
            Dim abas = form.ControleTabSQL.TabPages.Cast(Of TabPage)().ToArray()
            form.ControleTabSQL.SelectedIndex = 1
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharAbaAtiva.PerformClick())
            form.BtnQueryNovo.PerformClick()
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharAbaAtiva.PerformClick())
            Assert.Equal({abas(0), abas(2)}, form.ControleTabSQL.TabPages.Cast(Of TabPage)())
        End Using
    End Sub

    ''' <summary>
    ''' After the question of closing a tab (a modal box, which disables the window under Mono), the
    ''' remaining query's text area is white again, not the black of the panel around it.
    ''' </summary>
    <Fact>
    Public Sub EditorBrancoDepoisDaPergunta()
        Using form As New FrmEditorSQL()
            form.Show()
            form.BtnQueryNovo.PerformClick()
            form.BtnQueryNovo.PerformClick()
            ComDialogos(Sub(f) f.DialogResult = DialogResult.Yes, Sub() form.BtnFecharAbaAtiva.PerformClick())
            Assert.Equal(1, form.ControleTabSQL.TabCount)
            Assert.Equal(Drawing.Color.White, Controles(Editor(form)).OfType(Of RichTextBox).Single().BackColor)
        End Using
    End Sub

    ''' <summary>
    ''' A .sql file given at the program's start (FrmLogin shows the main window and closes) opens in
    ''' the main window's editor, which holds the focus once the login has closed, so typing goes there;
    ''' its tab takes a keystroke: the text is marked changed and the caret's line is shown.
    ''' </summary>
    <Fact>
    Public Sub ArquivoSqlDaLinhaDeComando()
        Dim arquivo As String = Path.Combine(Pasta, "inicio.sql")
        File.WriteAllText(arquivo, "SELECT 1;")
        bancodedados.ArquivoAssociado = {arquivo}
        Dim tela As FrmTelaInicial = SYBEVAN.My.MyProject.Forms.FrmTelaInicial
        Dim login As New FrmLogin()
        Try
            login.Show()
            Esperar(Function() login.IsDisposed)
        Finally
            bancodedados.ArquivoAssociado = Nothing
        End Try
        Dim form As FrmEditorSQL = Controles(tela.ControleTab).OfType(Of FrmEditorSQL).Single()
        Dim aba As TabPage = form.ControleTabSQL.SelectedTab
        Assert.Equal(arquivo, aba.Text)
        Dim editor = Controles(aba).OfType(Of FastColoredTextBoxNS.FastColoredTextBox).Single()
        Assert.StartsWith("SELECT 1;", editor.Text)
        Assert.True(Controles(editor).OfType(Of RichTextBox).Single().Focused)
        editor.SelectedText = "-"
        GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(editor, {New KeyEventArgs(Keys.OemMinus)})
        Dim rodape As StatusStrip = Controles(aba).OfType(Of StatusStrip).Single(Function(s) s.Name = "StatusStripQuery" & aba.Tag)
        Assert.Equal("Texto alterado", rodape.Items("LblAlterou" & aba.Tag).ToolTipText)
        Assert.Equal("Ln 1", rodape.Items("LblLinha" & aba.Tag).Text)
    End Sub

    ''' <summary>Opens the details dialog (FrmEditorSQLCampos) of the clicked table and returns its rows' texts.</summary>
    Private Shared Function Detalhes(form As FrmEditorSQL) As List(Of String())
        Dim linhas As List(Of String()) = Nothing
        ComDialogos(Sub(f)
                        Dim campos = CType(f, FrmEditorSQLCampos)
                        linhas = campos.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text.Trim()).ToArray()).ToList()
                        campos.Close()
                    End Sub,
                    Sub() form.ToolStripMenuDetalhes.PerformClick())
        Return linhas
    End Function

    ''' <summary>Opens the PostgreSQL database the way FrmAutenticacao leaves the selection and creates a table of two columns.</summary>
    Private Shared Function AbrirPostgreSQLComTabela(tabela As String) As FrmEditorSQL
        Dim form As New FrmEditorSQL()
        form.Show()
        FuncoesSQL.TIPO_BANCO_SELECIONADO = "POSTGRES"
        FuncoesSQL.BancoConexao = Env("SYBEVAN_PG_DATABASE", "sybevan_test")
        FuncoesSQL.UsuarioSelecionado = bancodedados.Encriptacao.EncryptData(Env("SYBEVAN_PG_USER", "sybevan"))
        FuncoesSQL.SenhaSelecionada = bancodedados.Encriptacao.EncryptData(Env("SYBEVAN_PG_PASSWORD", "sybevan"))
        FuncoesSQL.PortaSelecionada = CInt(Env("SYBEVAN_PG_PORT", "5432"))
        form.AbrirConexao(Env("SYBEVAN_PG_HOST", "127.0.0.1"))
        Esperar(Function() form.LblNoClicado.Text = "" AndAlso form.TvTabelas.Nodes.ContainsKey("Tabelas"))
        Executar(form, "CREATE TABLE " & tabela & " (id INTEGER NOT NULL, nome VARCHAR(20))")
        Return form
    End Function

    ''' <summary>PostgreSQL tree: a column that forbids nulls is labelled NOT NULL, a nullable one NULL.</summary>
    <Fact>
    Public Sub ArvoreNuloPostgreSQL()
        Dim tabela As String = "arvore_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using form As FrmEditorSQL = AbrirPostgreSQLComTabela(tabela)
            Try
                Dim no As TreeNode = ClicarTabela(form, tabela)
                Assert.Contains(" NOT NULL ", no.Nodes(0).Text)
                Assert.Contains(" NULL ", no.Nodes(1).Text)
                Assert.DoesNotContain("NOT NULL", no.Nodes(1).Text)
            Finally
                Executar(form, "DROP TABLE " & tabela)
            End Try
        End Using
    End Sub

    ''' <summary>PostgreSQL table details: a varchar shows its size, and a nullable column NULL.</summary>
    <Fact>
    Public Sub DetalhesTamanhoPostgreSQL()
        Dim tabela As String = "detalhes_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using form As FrmEditorSQL = AbrirPostgreSQLComTabela(tabela)
            Try
                ClicarTabela(form, tabela)
                Dim linhas = Detalhes(form)
                Assert.Equal("20", linhas(1)(3))
                Assert.Equal("NULL", linhas(1)(4))
            Finally
                Executar(form, "DROP TABLE " & tabela)
            End Try
        End Using
    End Sub

    ''' <summary>PostgreSQL copy ("Backup") of a table of one row: the copy holds that row once.</summary>
    <Fact>
    Public Sub CopiaDaTabelaPostgreSQL()
        Dim tabela As String = "copia_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using form As FrmEditorSQL = AbrirPostgreSQLComTabela(tabela)
            Dim copia As String = ""
            Try
                Executar(form, "INSERT INTO " & tabela & " VALUES (1, 'ana')")
                ClicarTabela(form, tabela)
                form.BackupToolStripMenuItem1.PerformClick()
                copia = Text.RegularExpressions.Regex.Match(Editor(form).Text, "INSERT INTO (\S+)").Groups(1).Value
                Executar(form)
                Executar(form, "SELECT * FROM " & copia)
                Assert.Equal(1, Grade(form).Rows.Count)
            Finally
                Executar(form, "DROP TABLE " & tabela & "; DROP TABLE IF EXISTS " & copia)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A table chosen with the keyboard (selected without a click) after another was clicked: the
    ''' SELECT script names the chosen table's columns, not the clicked one's.
    ''' </summary>
    <Fact>
    Public Sub TabelaEscolhidaPeloTecladoSQLite()
        Using form As FrmEditorSQL = AbrirSQLite()
            Executar(form, "CREATE TABLE primeira (a INTEGER); CREATE TABLE segunda (b INTEGER)")
            ClicarTabela(form, "primeira")
            form.TvTabelas.SelectedNode = form.TvTabelas.Nodes("Tabelas").Nodes("Table_segunda")
            form.SELECTToolStripMenuItem.PerformClick()
            Assert.Matches("^SELECT\s+b\s+FROM segunda", Editor(form).Text)
        End Using
    End Sub

    ''' <summary>Double-clicking a column node inserts its name at the caret; the text after the caret stays.</summary>
    <Fact>
    Public Sub NomeDaColunaInseridoNoCursorSQLite()
        Using form As FrmEditorSQL = AbrirSQLite()
            Executar(form, "CREATE TABLE cor (nome VARCHAR(20))")
            ClicarTabela(form, "cor")
            form.BtnQueryNovo.PerformClick()
            Editor(form).Text = "SELECT FROM cor"
            Editor(form).SelectionStart = 7
            Dim coluna As TreeNode = form.TvTabelas.Nodes("Tabelas").Nodes("Table_cor").Nodes(0)
            form.GetType().GetMethod("TvTabelas_NodeMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                Invoke(form, {form.TvTabelas, New TreeNodeMouseClickEventArgs(coluna, MouseButtons.Left, 2, 0, 0)})
            Assert.Equal("SELECT  nome FROM cor", Editor(form).Text)
        End Using
    End Sub

    ''' <summary>A result value holding the separator is saved to CSV as one quoted field.</summary>
    <Fact>
    Public Sub ResultadoCsvComSeparadorSQLite()
        Using form As FrmEditorSQL = AbrirSQLite()
            Executar(form, "SELECT 'a' || char(59) || 'b' AS texto, 1 AS n")
            Dim csv As String = Path.Combine(Pasta, "separador.csv")
            ComDialogos(Sub(f) ResponderArquivo(f, csv), Sub() ItemNavegador(form, "BtnResultadoSalvar").PerformClick())
            Assert.Equal({"texto;n", """a;b"";1"}, File.ReadAllLines(csv))
        End Using
    End Sub

End Class
