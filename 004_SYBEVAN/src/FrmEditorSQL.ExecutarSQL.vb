' Lists the tables and views of a SQLite database in the TvTabelas tree, turns the table chosen
' there into template statements placed in a new query tab, and runs a typed batch against SQL
' Server, Access, MySQL, PostgreSQL or SQLite, showing rows in a grid or a summary in a rich text
' box. The tree handlers leave the chosen name in LblNoClicado.Text and column strings in shared
' FuncoesSQL fields, and the template items read both, so a table node has to be selected before a
' template is built. Each Executar method splits the batch on semicolons and runs the pieces one
' by one through Control.Invoke. The provider engines go through ExecutarComandoSQL and SQLite
' through ProcessamentoSQLite, and the summary text and any failed statement carry from piece to
' piece. Option Compare Text makes the = comparisons and the Select Case matches on strings ignore
' letter case.
Option Compare Text

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the tree from the SQLite database in FuncoesSQL.CONNECTION_STRING_SQL and refreshes
    ''' declarationSnippets with every name found. Returns True once the tree has been filled; any
    ''' exception is logged, shown in a popup with the localized title and the exception text, and
    ''' gives False. The reader and every tree change run inside TvTabelas.Invoke, so the method may
    ''' be called from a thread other than the form's.
    ''' </summary>
    Private Function MostrarTabelasSQLite() As Boolean

        ' The connection is opened here, used by the commands inside the Invoke delegate and
        ' closed after Invoke returns, which works because Invoke waits for the delegate to
        ' finish.
        Dim ConexaoSQLite As New SQLite.SQLiteConnection With {.ConnectionString = FuncoesSQL.CONNECTION_STRING_SQL}

        Dim TabelaSQL As String = ""
        Dim TabelaNome As String = ""
        Dim ResultadoOK As Boolean = False

        Try

            ConexaoSQLite.Open()

            ' Invoke is synchronous, so ResultadoOK set inside the delegate is already True when
            ' it is read at the end of the method.
            TvTabelas.Invoke(Sub()
                                 ' Collects every table and view name across both passes of the
                                 ' loop, each followed by a comma; for tables A and B and a view V
                                 ' it ends as "A,B,V," and becomes the array {"A","B","V"} after
                                 ' the loop.
                                 Dim strDeclarationSnippets As String = ""
                                 TvTabelas.Nodes.Clear()
                                 ' Tables first, then views, each under its own root node.
                                 For Each Tipo As String In {"table", "view"}
                                     ' The key and the text are the same word, and the key is what
                                     ' the Nodes("Tabelas") lookups here and in
                                     ' ExpandirToolStripMenuItem_Click use to find the root.
                                     Dim NoRaiz As TreeNode = TvTabelas.Nodes.Add(If(Tipo = "table", "Tabelas", "Visões"), If(Tipo = "table", "Tabelas", "Visões"), 1, 1)
                                     ' The union adds temporary tables and views from
                                     ' sqlite_temp_master to those of the main schema, leaving out
                                     ' main-schema names that match the pattern 'sqlite_%', and
                                     ' ORDER BY 1 sorts the combined list by name. Tipo only ever
                                     ' holds one of the two literals of the For Each.
                                     Using Comando As New SQLite.SQLiteCommand("SELECT name FROM sqlite_master
                            WHERE type IN ('" & Tipo & "') AND name NOT LIKE 'sqlite_%'
                            UNION ALL
                            SELECT name FROM sqlite_temp_master
                            WHERE type IN ('" & Tipo & "')
                            ORDER BY 1", ConexaoSQLite)
                                         Using Leitor As SQLite.SQLiteDataReader = Comando.ExecuteReader()
                                             While Leitor.Read()
                                                 TabelaNome = Leitor("name").ToString
                                                 TabelaSQL = TabelaNome
                                                 ' The key prefix keeps a table and a view with the
                                                 ' same name from sharing a key; Tag carries the bare
                                                 ' name, which the selection handlers copy into
                                                 ' LblNoClicado.Text for the templates.
                                                 NoRaiz.Nodes.Add(If(Tipo = "table", "Table_", "View_") & TabelaNome, TabelaNome, 2, 2).Tag = TabelaSQL
                                                 strDeclarationSnippets += TabelaNome & ","
                                             End While
                                         End Using
                                     End Using
                                 Next
                                 ' When no name is found the previous declarationSnippets array is
                                 ' kept rather than replaced with an empty one.
                                 If strDeclarationSnippets <> "" Then declarationSnippets = strDeclarationSnippets.TrimEnd(","c).Split(","c)
                                 TvTabelas.CollapseAll()
                                 ' Setting the selected node raises AfterSelect for the root,
                                 ' whose Level 0 branch attaches MenuArvore to it.
                                 TvTabelas.SelectedNode = TvTabelas.Nodes("Tabelas")
                                 TvTabelas.Nodes("Tabelas").Expand()
                                 ResultadoOK = True
                             End Sub)

            ConexaoSQLite.Close()

        Catch ex As Exception

            ErrorLogs.Logerrors(ex)
            ResultadoOK = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")

        Finally

            ' Runs whether loading succeeded or failed, so the status label is cleared either way,
            ' on the form's thread.
            If StatusStrip1.IsHandleCreated Then StatusStrip1.Invoke(Sub()
            ' Resets the label to the new-table icon with no text, so after a reload no table
            ' shows as chosen until a node is selected again.
            LblNoClicado.Image = My.Resources.novatabela16x16
            LblNoClicado.Text = ""
                                                                     End Sub)
        End Try

        Return ResultadoOK

    End Function
    Private Sub BtnExcluirConexao_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Handles a click on a level-1 node, a table or view under its root: the node's Tag goes to
    ''' LblNoClicado.Text, its Text to LblNoClicado.Tag, and the four column strings are rebuilt
    ''' from its child nodes. A click on a root or on a deeper node empties all four strings, so a
    ''' later SELECT TOP 1000 falls back to " * ".
    ''' </summary>
    Private Sub TvTabelas_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TvTabelas.NodeMouseClick

        ' With an empty tree nothing is changed, and the strings from the last table stay as they
        ' were.
        If TvTabelas.Nodes.Count > 0 Then

            If e.Node.Level = 1 Then

                ' Tag holds the name stored when the tree was filled, converted to String
                ' implicitly.
                Dim TabelaSQL As String = e.Node.Tag
                Dim TabelaNome As String = e.Node.Text

                LblNoClicado.Text = TabelaSQL
                LblNoClicado.Tag = TabelaNome


                ' The four strings are built by FuncoesSQL from the node's children and read later
                ' by the template items: CAMPOS_TABELA by SELECT, SELECT TOP 1000 and INSERT,
                ' CAMPOS_CRIAR_TABELA by CREATE TABLE, CAMPOS_VALORES_INSERIR by INSERT and
                ' CAMPOS_VALORES_UPDATE by UPDATE.
                Dim start As TreeNode = e.Node
                FuncoesSQL.CAMPOS_TABELA = FuncoesSQL.GetChildNodes(start)
                FuncoesSQL.CAMPOS_CRIAR_TABELA = FuncoesSQL.GetChildNodesCriarTabela(start)
                FuncoesSQL.CAMPOS_VALORES_INSERIR = FuncoesSQL.GetChildNodesInserirTabela(start)
                FuncoesSQL.CAMPOS_VALORES_UPDATE = FuncoesSQL.GetChildNodesUpdateTabela(start)

            Else
                FuncoesSQL.CAMPOS_TABELA = ""
                FuncoesSQL.CAMPOS_CRIAR_TABELA = ""
                FuncoesSQL.CAMPOS_VALORES_INSERIR = ""
                FuncoesSQL.CAMPOS_VALORES_UPDATE = ""
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens a new query tab and writes a SELECT limited to 1000 rows for the chosen table, in the
    ''' dialect of FuncoesSQL.TIPO_BANCO_SELECIONADO. It runs the query at once when
    ''' ExecutaConsultaSQL is "1". Like the other template items, it finds the new editor by the
    ''' name "TxtQuery" plus the tag held by BtnFecharAbaAtiva.
    ''' </summary>
    Private Sub SelectTop1000ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectTop1000ToolStripMenuItem.Click

        ConsultarConfiguracoes()

        Me.BtnQueryNovo.PerformClick()

        ' Read after PerformClick, so whatever tag the new-tab click left on BtnFecharAbaAtiva
        ' decides which editor is filled.
        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        Dim campos_tabela_sql As String = FuncoesSQL.CAMPOS_TABELA.Trim()

        ' An empty list, left when the last click was on a root or a deeper node, selects every
        ' column instead.
        If campos_tabela_sql = "" Then

            campos_tabela_sql = " * "

        Else

            ' Mid is 1-based and stops at the end of the string, so this drops only the first
            ' character; a list such as ",Id,Nome" becomes a line break, a tab, " Id,Nome" and
            ' another line break, putting the columns on their own indented line.
            campos_tabela_sql = vbCrLf & vbTab & " " & Mid(campos_tabela_sql, 2, Len(campos_tabela_sql)) & vbCrLf

        End If

        ' TOP goes after SELECT for SQL Server and Access, LIMIT at the end for SQLite, MySQL and
        ' PostgreSQL, and a ROWNUM filter for Oracle; with Option Compare Text a value such as
        ' "sqlite" still matches "SQLITE".
        Select Case FuncoesSQL.TIPO_BANCO_SELECIONADO

            ' An empty type, like any value not listed, leaves the new editor's text unchanged,
            ' though the editor is still focused and may still be run below.
            Case ""
            Case "MS SQL SERVER"
                TxtQuery.Text = "SELECT TOP 1000 " & campos_tabela_sql & " FROM " & LblNoClicado.Text

            Case "MS ACCESS"

                TxtQuery.Text = "SELECT TOP 1000 " & campos_tabela_sql & " FROM " & LblNoClicado.Text

            Case "SQLITE"
                TxtQuery.Text = "SELECT " & campos_tabela_sql & " FROM " & LblNoClicado.Text & " LIMIT 1000;"

            Case "MYSQL"
                TxtQuery.Text = "SELECT " & campos_tabela_sql & " FROM " & LblNoClicado.Text & " LIMIT 1000;"

            Case "ORACLE"
                TxtQuery.Text = "SELECT " & campos_tabela_sql & " FROM " & LblNoClicado.Text & " WHERE ROWNUM <= 1000;"

            Case "POSTGRES"

                TxtQuery.Text = "SELECT " & campos_tabela_sql & " FROM " & LblNoClicado.Text & " LIMIT 1000;"

        End Select

        ' Puts the caret at the start and focuses the editor, so the user can edit the template
        ' straight away.
        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

        ' Only the value "1" runs the template; any other value leaves it in the editor for
        ' editing.
        If ExecutaConsultaSQL = "1" Then

            Me.BtnQueryExecutar.PerformClick()

        End If

    End Sub

    ''' <summary>
    ''' Besides updating the label and the lists, attaches a context menu that matches the node's
    ''' level, enables CriarScripts only for a table with child nodes, and passes the node to
    ''' Detalhamento. Unlike NodeMouseClick, it leaves LblNoClicado.Tag alone and does not empty the
    ''' column strings when a deeper node is selected.
    ''' </summary>
    Private Sub TvTabelas_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TvTabelas.AfterSelect

        ' Selecting a table here, e.g. by keyboard, updates the label text and fills the column
        ' lists for that table, as NodeMouseClick does.
        If TvTabelas.Nodes.Count > 0 Then

            If e.Node.Level = 1 Then

                Dim TabelaSQL As String = e.Node.Tag
                Dim TabelaNome As String = e.Node.Text

                LblNoClicado.Text = TabelaSQL

                ' The menu is attached when the node is selected, not when it is created during
                ' the tree fill.
                e.Node.ContextMenuStrip = Me.MenuTabelas

                ' The item's state follows the node selected last, enabled only while that table
                ' has child nodes.
                If e.Node.Nodes.Count > 0 Then

                    Me.CriarScriptsToolStripMenuItem.Enabled = True

                Else

                    Me.CriarScriptsToolStripMenuItem.Enabled = False

                End If

                ' Receives the level, always 1 here, and the Tag holding the name.
                Detalhamento(e.Node.Level, e.Node.Tag)

                FuncoesSQL.CAMPOS_TABELA = FuncoesSQL.GetChildNodes(e.Node)
                FuncoesSQL.CAMPOS_CRIAR_TABELA = FuncoesSQL.GetChildNodesCriarTabela(e.Node)
                FuncoesSQL.CAMPOS_VALORES_INSERIR = FuncoesSQL.GetChildNodesInserirTabela(e.Node)
                FuncoesSQL.CAMPOS_VALORES_UPDATE = FuncoesSQL.GetChildNodesUpdateTabela(e.Node)

            ElseIf e.Node.Level = 0 Then

                e.Node.ContextMenuStrip = Me.MenuArvore

            End If

        End If

    End Sub
    ''' <summary>
    ''' Expands every level and then selects the Tabelas root, which raises AfterSelect with Level
    ''' 0.
    ''' </summary>
    Private Sub ExpandirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandirToolStripMenuItem.Click

        Me.TvTabelas.ExpandAll()
        Me.TvTabelas.SelectedNode = Me.TvTabelas.Nodes("Tabelas")

    End Sub

    ''' <summary>
    ''' Collapses each child of the selected node and leaves the node itself open; a node must be
    ''' selected first.
    ''' </summary>
    Private Sub ContrairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContrairToolStripMenuItem.Click

        For Each tree As TreeNode In Me.TvTabelas.SelectedNode.Nodes

            tree.Collapse()

        Next

    End Sub

    ''' <summary>
    ''' Builds a CREATE TABLE template from CAMPOS_CRIAR_TABELA in a new tab without running it.
    ''' There is no fallback for an empty list, so with no table chosen the text is "CREATE TABLE "
    ''' plus the label text and parentheses around a blank indented line.
    ''' </summary>
    Private Sub CREATETABLEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CREATETABLEToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)


        Dim campos_tabela_sql As String = FuncoesSQL.CAMPOS_CRIAR_TABELA.Trim()

        ' Uses the same first-character trim and line layout as SELECT TOP 1000; Mid on an empty
        ' string returns an empty string, so an empty list gives just the line break, tab, space
        ' and line break.
        campos_tabela_sql = vbCrLf & vbTab & " " & Mid(campos_tabela_sql, 2, Len(campos_tabela_sql)) & vbCrLf

        TxtQuery.Text = "CREATE TABLE " & Me.LblNoClicado.Text & " (" & campos_tabela_sql & ") "

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()


    End Sub

    ''' <summary>
    ''' Places a DROP TABLE for the chosen name in a new tab; it runs only when the user executes
    ''' the tab, and running it through ExecutarComandoSQL clicks BtnAbrirConexaoBanco afterwards.
    ''' </summary>
    Private Sub DROPTABLEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DROPTABLEToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        TxtQuery.Text = "DROP TABLE " & Me.LblNoClicado.Text & ""

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()


    End Sub

    ''' <summary>
    ''' A plain SELECT template with the column list from CAMPOS_TABELA and no " * " fallback; FROM
    ''' starts a new line because the list already ends in a line break.
    ''' </summary>
    Private Sub SELECTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SELECTToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        Dim campos_tabela_sql As String = FuncoesSQL.CAMPOS_TABELA.Trim()

        campos_tabela_sql = vbCrLf & vbTab & " " & Mid(campos_tabela_sql, 2, Len(campos_tabela_sql)) & vbCrLf

        TxtQuery.Text = "SELECT " & campos_tabela_sql & "FROM " & Me.LblNoClicado.Text

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

    End Sub

    Private Sub INSERTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles INSERTToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        Dim campos_tabela_sql As String = FuncoesSQL.CAMPOS_TABELA.Trim()

        Dim campos_valores_inserir As String = FuncoesSQL.CAMPOS_VALORES_INSERIR.Trim()


        campos_tabela_sql = vbCrLf & vbTab & " " & Mid(campos_tabela_sql, 2, Len(campos_tabela_sql)) & vbCrLf
        campos_valores_inserir = vbCrLf & vbTab & " " & Mid(campos_valores_inserir, 2, Len(campos_valores_inserir)) & vbCrLf

        TxtQuery.Text = "INSERT INTO " & Me.LblNoClicado.Text & "(" & campos_tabela_sql & ") " & vbCrLf & "VALUES (" & campos_valores_inserir & ")"

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

    End Sub

    ''' <summary>
    ''' An UPDATE template whose SET list comes from CAMPOS_VALORES_UPDATE; the WHERE clause holds a
    ''' placeholder in angle brackets that the user replaces with a condition before running.
    ''' </summary>
    Private Sub UPDATEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UPDATEToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        Dim campos_valores_update As String = FuncoesSQL.CAMPOS_VALORES_UPDATE.Trim()

        campos_valores_update = vbCrLf & vbTab & " " & Mid(campos_valores_update, 2, Len(campos_valores_update)) & vbCrLf

        TxtQuery.Text = "UPDATE " & Me.LblNoClicado.Text & " SET " & campos_valores_update & " WHERE <SUAS CONDIÇÕES>"

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()


    End Sub

    ''' <summary>
    ''' A DELETE template with a WHERE placeholder to be replaced before running; it needs no column
    ''' list.
    ''' </summary>
    Private Sub DELETEToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DELETEToolStripMenuItem.Click

        Me.BtnQueryNovo.PerformClick()

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        TxtQuery.Text = "DELETE FROM " & Me.LblNoClicado.Text & " WHERE <SUAS CONDIÇÕES,,>"

        TxtQuery.SelectionStart = 0
        TxtQuery.Focus()

    End Sub

    ''' <summary>
    ''' Runs a batch against SQL Server. Each non-blank piece gets a fresh SqlConnection and
    ''' SqlDataAdapter on the form's thread and goes through ExecutarComandoSQL, whose last result
    ''' decides what is shown. Returns True when the summary is left in front, meaning the final
    ''' piece was a command or some piece failed, and False when the final piece filled the grid; an
    ''' empty batch gives True with "[Total #0]". Unlike the other engines, it does not set
    ''' Resumo.Visible at the end and leaves what ExecutarComandoSQL set.
    ''' </summary>
    Public Function ExecutarSQL(ConsultaSQL As String, NomeTabela As String, Retorno As String, DGV As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Combo As ToolStripComboBox, Navegador As BindingNavigator, Resumo As RichTextBox, DivisorTelasDireito As SplitContainer) As Boolean


        Dim ResultadoOK As Boolean = False
        Dim TabelaSQL As String = ""
        Dim BindBD As New BindingSource
        Dim ConsultaOK As Boolean = False
        Dim DT As DataTable = Nothing

        Dim TotalConsultas As Integer = 0
        Dim ConsultaAtualizada As String = ""
        Dim ConsultaSQL2 As String = ""
        Dim QuebraLinha As String = ""
        Dim ContadorLinha As Integer = 0
        Dim ConsultaSQLErro As String = ""
        Dim RetornoSQL As String = ""
        Dim CountParameterSQL As Integer
        Dim ListaParametrosSQL As String()

        ' An empty name becomes "TABELA", which names the filled DataTable and appears on the
        ' grid's table label.
        NomeTabela = IIf(NomeTabela = "", "TABELA", NomeTabela)

        ' For example, "SELECT 1; ;SELECT 2;" splits into "SELECT 1", " ", "SELECT 2" and "", so
        ' only two statements run, numbered #1 and #2.
        ListaParametrosSQL = ConsultaSQL.Split(";")
        ' Cleared on the form's thread before the first piece, so the summary holds only this
        ' batch.
        ControleTabSQL.Invoke(New Action(Sub() Resumo.Text = ""))
        TotalConsultas = 0

        For ContadorLinha = 0 To ListaParametrosSQL.Count() - 1

            ' CR+LF pairs become line feeds, so words on two lines stay apart and a "--" comment
            ' ends with its line. A piece that is blank after that is skipped and not counted.
            ConsultaSQL2 = ListaParametrosSQL(ContadorLinha).Replace(vbNewLine, vbLf)

            If ConsultaSQL2.Trim() = "" Then

                Continue For

            End If

            ' Invoke waits for the delegate, so statements run one at a time on the form's thread
            ' while this loop may run elsewhere, and the Stop flag checked in ExecutarComandoSQL
            ' is seen before each piece.
            ControleTabSQL.Invoke(Sub()

                                      FuncoesSQL.PRIMEIRA_EXECUCAO = False
                                      Dim Conexao As New SqlClient.SqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
                                      ' Each piece overwrites ConsultaOK. ConsultaSQLErro is
                                      ' passed ByRef and stays non-empty once any piece fails, so
                                      ' every later piece also reports False.
                                      ConsultaOK = ExecutarComandoSQL(Conexao, New SqlClient.SqlDataAdapter(ConsultaSQL2, Conexao), ConsultaSQL2, NomeTabela, TotalConsultas, BindBD, DGV, GridTabela, GridRegistros, GridMensagem, Navegador, Resumo, RetornoSQL, ConsultaSQLErro)

                                  End Sub)


            ' Blank pieces skip this line, so the count is the number of pieces sent; its value at
            ' the call is that piece's Indice, shown to the user as Indice + 1.
            TotalConsultas += 1


            ' Pauses the calling thread for about a millisecond between pieces.
            System.Threading.Thread.Sleep(1)

        Next

        ' The summary and status belong to the form's thread (the tab control has a window; a hidden
        ' summary box may not).
        ControleTabSQL.Invoke(New Action(Sub()
        Resumo.Text = RetornoSQL

        FuncoesSQL.ColorirTexto(Resumo)

        Resumo.Refresh()

        ' For example, three pieces ending in an INSERT leave ConsultaOK False, so the caret goes
        ' to the end of the summary, the status reads "[Total #3]" and the method returns True.
        If ConsultaOK = False Then

            Resumo.SelectionStart = Len(Resumo.Text)
            Resumo.ScrollToCaret()
            Resumo.Select()

            GridMensagem.Image = Nothing
            GridMensagem.Text = "[Total " & "#" & TotalConsultas.ToString & "]"
            ResultadoOK = True

        End If
                                 End Sub))

        Return ResultadoOK

    End Function
    ''' <summary>
    ''' Runs a batch against Access in the same way as ExecutarSQL, with three differences: each
    ''' piece gets an OleDbConnection and an OleDbDataAdapter, FuncoesSQL.PRIMEIRA_EXECUCAO is not
    ''' touched, and the summary box is shown or hidden at the end by the final ConsultaOK.
    ''' </summary>
    Public Function ExecutarSQLAccess(ConsultaSQL As String, NomeTabela As String, Retorno As String, DGV As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Combo As ToolStripComboBox, Navegador As BindingNavigator, Resumo As RichTextBox, DivisorTelasDireito As SplitContainer) As Boolean

        Dim ResultadoOK As Boolean = False
        Dim TabelaSQL As String = ""
        Dim BindBD As New BindingSource
        Dim ConsultaOK As Boolean = False
        Dim DT As DataTable = Nothing
        Dim TotalConsultas As Integer = 0
        Dim ConsultaAtualizada As String = ""
        Dim ConsultaSQL2 As String = ""
        Dim QuebraLinha As String = ""
        Dim ContadorLinha As Integer = 0
        Dim ConsultaSQLErro As String = ""
        Dim RetornoSQL As String = ""
        Dim CountParameterSQL As Integer
        Dim ListaParametrosSQL As String()

        NomeTabela = IIf(NomeTabela = "", "TABELA", NomeTabela)

        ListaParametrosSQL = ConsultaSQL.Split(";")

        ControleTabSQL.Invoke(New Action(Sub() Resumo.Text = ""))
        TotalConsultas = 0

        For ContadorLinha = 0 To ListaParametrosSQL.Count() - 1

            ConsultaSQL2 = ListaParametrosSQL(ContadorLinha).Replace(vbNewLine, vbLf)

            If ConsultaSQL2.Trim() = "" Then

                Continue For

            End If

            ControleTabSQL.Invoke(Sub()
                                      Dim Conexao As New OleDb.OleDbConnection(FuncoesSQL.CONNECTION_STRING_SQL)
                                      ConsultaOK = ExecutarComandoSQL(Conexao, New OleDb.OleDbDataAdapter(ConsultaSQL2, Conexao), ConsultaSQL2, NomeTabela, TotalConsultas, BindBD, DGV, GridTabela, GridRegistros, GridMensagem, Navegador, Resumo, RetornoSQL, ConsultaSQLErro)
                                  End Sub)

            TotalConsultas += 1

            System.Threading.Thread.Sleep(1)

        Next

        ' The summary box is hidden when ConsultaOK is True and shown otherwise.
        ' The summary and status belong to the form's thread (the tab control has a window; a hidden
        ' summary box may not).
        ControleTabSQL.Invoke(New Action(Sub()
        Resumo.Visible = Not ConsultaOK
        Resumo.Text = RetornoSQL

        ColorirTexto(Resumo)

        Resumo.Refresh()

        If ConsultaOK = False Then

            Resumo.SelectionStart = Len(Resumo.Text)
            Resumo.ScrollToCaret()
            Resumo.Select()

            GridMensagem.Image = Nothing
            GridMensagem.Text = "[Total " & "#" & TotalConsultas.ToString & "]"
            ResultadoOK = True

        End If
                                 End Sub))

        Return ResultadoOK

    End Function

    ''' <summary>
    ''' Runs a batch against MySQL in the same way as the Access path, except that the adapter wraps
    ''' a MySqlCommand that owns a new MySqlConnection for each piece.
    ''' </summary>
    Public Function ExecutarMySQL(ConsultaSQL As String, NomeTabela As String, Retorno As String, DGV As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Combo As ToolStripComboBox, Navegador As BindingNavigator, Resumo As RichTextBox, DivisorTelasDireito As SplitContainer) As Boolean


        Dim ResultadoOK As Boolean = False
        Dim TabelaSQL As String = ""
        Dim BindBD As New BindingSource
        Dim adpDados As New MySql.Data.MySqlClient.MySqlDataAdapter
        Dim ConsultaOK As Boolean = False
        Dim DT As DataTable = Nothing
        Dim DTResultado As New DataTable
        Dim cmdConsulta As New MySql.Data.MySqlClient.MySqlCommand
        Dim TotalConsultas As Integer = 0
        Dim ConsultaAtualizada As String = ""
        Dim ConsultaSQL2 As String = ""
        Dim QuebraLinha As String = ""
        Dim ContadorLinha As Integer = 0
        Dim ConsultaSQLErro As String = ""
        Dim RetornoSQL As String = ""
        Dim CountParameterSQL As Integer
        Dim ListaParametrosSQL As String()

        NomeTabela = IIf(NomeTabela = "", "TABELA", NomeTabela)

        ListaParametrosSQL = ConsultaSQL.Split(";")

        ControleTabSQL.Invoke(New Action(Sub() Resumo.Text = ""))
        TotalConsultas = 0

        For ContadorLinha = 0 To ListaParametrosSQL.Count() - 1

            ConsultaSQL2 = ListaParametrosSQL(ContadorLinha).Replace(vbNewLine, vbLf)

            If ConsultaSQL2.Trim() = "" Then

                Continue For

            End If

            ControleTabSQL.Invoke(Sub()
                           cmdConsulta = New MySql.Data.MySqlClient.MySqlCommand(ConsultaSQL2, New MySql.Data.MySqlClient.MySqlConnection(FuncoesSQL.CONNECTION_STRING_SQL))
                           adpDados = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdConsulta)
                           ' The command's own connection is passed as Conexao, so the connection
                           ' ExecutarComandoSQL opens is the one its ExecuteNonQuery and Fill use.
                           ConsultaOK = ExecutarComandoSQL(cmdConsulta.Connection, adpDados, ConsultaSQL2, NomeTabela, TotalConsultas, BindBD, DGV, GridTabela, GridRegistros, GridMensagem, Navegador, Resumo, RetornoSQL, ConsultaSQLErro)
                       End Sub)

            TotalConsultas += 1
            System.Threading.Thread.Sleep(1)

        Next

        ' The summary and status belong to the form's thread (the tab control has a window; a hidden
        ' summary box may not).
        ControleTabSQL.Invoke(New Action(Sub()
        Resumo.Visible = Not ConsultaOK
        Resumo.Text = RetornoSQL

        ColorirTexto(Resumo)

        Resumo.Refresh()

        If ConsultaOK = False Then

            Resumo.SelectionStart = Len(Resumo.Text)
            Resumo.ScrollToCaret()
            Resumo.Select()

            GridMensagem.Image = Nothing
            GridMensagem.Text = "[Total " & "#" & TotalConsultas.ToString & "]"
            ResultadoOK = True

        End If
                                 End Sub))

        Return ResultadoOK

    End Function

    ''' <summary>
    ''' Runs a batch against PostgreSQL in the same way as the MySQL path, with an NpgsqlConnection,
    ''' NpgsqlCommand and NpgsqlDataAdapter built afresh for each piece. CON is also the command's
    ''' connection, for the same reason as in the MySQL path.
    ''' </summary>
    Public Function ExecutarPostgres(ConsultaSQL As String, NomeTabela As String, Retorno As String, DGV As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Combo As ToolStripComboBox, Navegador As BindingNavigator, Resumo As RichTextBox, DivisorTelasDireito As SplitContainer) As Boolean

        Dim ConsultaOK As Boolean = False
        Dim ResultadoOK As Boolean = False
        Dim TabelaSQL As String = ""
        Dim BindBD As New BindingSource
        Dim CON As New Npgsql.NpgsqlConnection
        Dim CMD As New Npgsql.NpgsqlCommand
        Dim adp As Npgsql.NpgsqlDataAdapter
        Dim ds As New DataSet
        Dim DT As DataTable = Nothing
        Dim result As Integer = 0
        Dim TotalConsultas As Integer = 0

        Dim ConsultaAtualizada As String = ""
        Dim ConsultaSQL2 As String = ""
        Dim QuebraLinha As String = ""
        Dim ContadorLinha As Integer = 0
        Dim ConsultaSQLErro As String = ""
        Dim RetornoSQL As String = ""
        Dim CountParameterSQL As Integer
        Dim ListaParametrosSQL As String()

        NomeTabela = IIf(NomeTabela = "", "TABELA", NomeTabela)

        ListaParametrosSQL = ConsultaSQL.Split(";")

        ControleTabSQL.Invoke(New Action(Sub() Resumo.Text = ""))
        TotalConsultas = 0

        For ContadorLinha = 0 To ListaParametrosSQL.Count() - 1

            ConsultaSQL2 = ListaParametrosSQL(ContadorLinha).Replace(vbNewLine, vbLf)

            If ConsultaSQL2.Trim() = "" Then

                Continue For

            End If

            ControleTabSQL.Invoke(Sub()
                                      CON = New Npgsql.NpgsqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
                                      CMD = New Npgsql.NpgsqlCommand(ConsultaSQL2, CON)
                                      adp = New Npgsql.NpgsqlDataAdapter(CMD)
                                      ConsultaOK = ExecutarComandoSQL(CON, adp, ConsultaSQL2, NomeTabela, TotalConsultas, BindBD, DGV, GridTabela, GridRegistros, GridMensagem, Navegador, Resumo, RetornoSQL, ConsultaSQLErro)
                                  End Sub)

            TotalConsultas += 1
            System.Threading.Thread.Sleep(1)

        Next

        ' The summary and status belong to the form's thread (the tab control has a window; a hidden
        ' summary box may not).
        ControleTabSQL.Invoke(New Action(Sub()
        Resumo.Visible = Not ConsultaOK
        Resumo.Text = RetornoSQL

        ColorirTexto(Resumo)

        Resumo.Refresh()

        If ConsultaOK = False Then

            Resumo.SelectionStart = Len(Resumo.Text)
            Resumo.ScrollToCaret()
            Resumo.Select()

            GridMensagem.Image = Nothing
            GridMensagem.Text = "[Total " & "#" & TotalConsultas.ToString & "]"
            ResultadoOK = True

        End If
                                 End Sub))

        Return ResultadoOK

    End Function

    ''' <summary>
    ''' Runs a batch against SQLite. Instead of going through ExecutarComandoSQL, each piece gets a
    ''' ProcessamentoSQLite wired to the form's controls, and the results left on its properties are
    ''' copied back after Executar. The end of the batch is handled as in the Access path.
    ''' </summary>
    Public Function ExecutarSQLite(ConsultaSQL As String, NomeTabela As String, Retorno As String, DGV As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Combo As ToolStripComboBox, Navegador As BindingNavigator, Resumo As RichTextBox, DivisorTelasDireito As SplitContainer) As Boolean


        Dim ResultadoOK As Boolean = False
        Dim TabelaSQL As String = ""
        Dim BindBD As New BindingSource
        Dim adpDados As Data.SQLite.SQLiteDataAdapter
        Dim cmdConsulta As Data.SQLite.SQLiteCommand
        Dim ConsultaOK As Boolean = False
        Dim DT As DataTable = Nothing
        Dim TotalConsultas As Integer = 0
        Dim ConsultaAtualizada As String = ""
        Dim ConsultaSQL2 As String = ""
        Dim QuebraLinha As String = ""
        Dim ContadorLinha As Integer = 0
        Dim ConsultaSQLErro As String = ""
        Dim RetornoSQL As String = ""
        Dim CountParameterSQL As Integer
        Dim ListaParametrosSQL As String()

        NomeTabela = IIf(NomeTabela = "", "TABELA", NomeTabela)

        ListaParametrosSQL = ConsultaSQL.Split(";")

        ControleTabSQL.Invoke(New Action(Sub() Resumo.Text = ""))
        TotalConsultas = 0

        For ContadorLinha = 0 To ListaParametrosSQL.Count() - 1

            ConsultaSQL2 = ListaParametrosSQL(ContadorLinha).Replace(vbNewLine, vbLf)

            If ConsultaSQL2.Trim() = "" Then

                Continue For

            End If

            ControleTabSQL.Invoke(Sub()
                                      ' SQLite runs each statement through ProcessamentoSQLite.
                                      Dim Processo As New ProcessamentoSQLite(Nothing) With {
                                          .TxtResultado = Resumo, .sResumo = RetornoSQL, .SQL = ConsultaSQL2, .Comando = ConsultaSQL2,
                                          .SplitPainel = DivisorTelasDireito, .Grid = DGV, .Navegador = Navegador, .LblStatus = GridMensagem,
                                          .LblRegistros = GridRegistros, .Indice = TotalConsultas, .Tempo = TotalConsultas,
                                          .NomeTabela = NomeTabela, .FonteDados = BindBD, .Formulario = Me}
                                      Processo.Executar()
                                      ' Closes the processor's connection, if it has one, once the
                                      ' piece has run.
                                      If Processo.Conexao IsNot Nothing Then Processo.Conexao.Close()
                                      ' The summary goes in as sResumo and comes back here, so the
                                      ' next piece starts from whatever text this one left.
                                      RetornoSQL = Processo.sResumo
                                      ' A failure keeps ConsultaSQLErro non-empty for the rest of
                                      ' the batch, which forces ConsultaOK to False for every
                                      ' later piece, the same rule ExecutarComandoSQL follows.
                                      If Not Processo.Sucesso Then ConsultaSQLErro = ConsultaSQL2
                                      ' The grid's table label changes only for pieces that return
                                      ' rows.
                                      If Processo.lConsulta Then GridTabela.Text = NomeTabela
                                      ConsultaOK = Processo.lConsulta AndAlso ConsultaSQLErro = ""
                                  End Sub)

            TotalConsultas += 1
            System.Threading.Thread.Sleep(1)

        Next

        ' The summary and status belong to the form's thread (the tab control has a window; a hidden
        ' summary box may not).
        ControleTabSQL.Invoke(New Action(Sub()
        Resumo.Visible = Not ConsultaOK
        Resumo.Text = RetornoSQL

        ColorirTexto(Resumo)

        Resumo.Refresh()

        If ConsultaOK = False Then

            Resumo.SelectionStart = Len(Resumo.Text)
            Resumo.ScrollToCaret()
            Resumo.Select()

            GridMensagem.Image = Nothing
            GridMensagem.Text = "[Total " & "#" & TotalConsultas.ToString & "]"
            ResultadoOK = True

        End If
                                 End Sub))

        Return ResultadoOK

    End Function

    ''' <summary>
    ''' Runs one statement of a batch for the engines reached through their ADO.NET provider, in the
    ''' flow ProcessamentoSQLite follows for SQLite, sending each statement once: CREATE/DROP/ALTER
    ''' TABLE, a rename, DELETE, INSERT and UPDATE through ExecuteNonQuery, anything else through Fill
    ''' into a table bound to the grid through FonteDados. The summary or error entry is added to
    ''' sResumo, and a failed statement is kept in ConsultaSQLErro. Returns True when rows went to the
    ''' grid and no statement has failed.
    ''' </summary>
    Private Function ExecutarComandoSQL(Conexao As Common.DbConnection, Adaptador As Common.DbDataAdapter, SQL As String, NomeTabela As String, Indice As Integer, FonteDados As BindingSource, Grid As DataGridView, GridTabela As ToolStripStatusLabel, GridRegistros As ToolStripStatusLabel, GridMensagem As ToolStripStatusLabel, Navegador As BindingNavigator, Resumo As RichTextBox, ByRef sResumo As String, ByRef ConsultaSQLErro As String) As Boolean
        ' Stays False for command statements, on error and when processing has been stopped.
        Dim lConsulta As Boolean = False
        Dim Mensagem As String = ""
        Try
            ' Once Stop is pressed nothing more is sent to the database.
            If FuncoesSQL.lParaProcessamento Then Return False

            ' Opened before ExecuteNonQuery, which needs an open connection, so Conexao must be
            ' the connection of Adaptador.SelectCommand, as every caller here arranges. Fill
            ' leaves an already open connection open, and the Finally block closes it.
            Conexao.Open()
            ' The grid and the navigator are hidden and unbound before the statement runs, so a
            ' previous result does not stay on screen while this one is processed or after it
            ' fails.
            Grid.Visible = False
            Navegador.Visible = False
            Resumo.Visible = True
            Navegador.BindingSource = Nothing
            Grid.DataSource = Nothing

            ' Indice is zero-based, so the first piece shows "#1".
            GridMensagem.Text = "Aguarde, processando #" & (Indice + 1).ToString & "..."

            ' String.Contains compares case-sensitively whatever Option Compare says, hence
            ' ToUpper. The first match wins, so "INSERT INTO t SELECT * FROM u" takes the INSERT
            ' branch and runs through ExecuteNonQuery without filling the grid.
            If SQL.ToUpper.Contains("CREATE TABLE") Then
                Mensagem = "Tabela criada com sucesso!"
            ElseIf SQL.ToUpper.Contains("DROP TABLE") Then
                Mensagem = "Tabela excluída com sucesso!"
            ElseIf SQL.ToUpper.Contains("ALTER TABLE") Or SQL.ToUpper.Contains("RENAME ") Then
                Mensagem = "Tabela alterada com sucesso!"
            ElseIf SQL.ToUpper.Contains("DELETE FROM") Then
                Mensagem = "Registros excluído(s) com sucesso!"
            ElseIf SQL.ToUpper.Contains("INSERT ") Then
                Mensagem = "Registro(s) inserido(s) com sucesso!"
            ElseIf SQL.ToUpper.Contains("UPDATE ") Then
                Mensagem = "Registro(s) atualizado(s) com sucesso!"
            End If

            If Mensagem <> "" Then
                ' The affected-row count from ExecuteNonQuery, the message, the statement without
                ' CR+LF pairs and the index go to AtualizaResumoSQL, and its text is appended to
                ' the batch summary.
                sResumo += AtualizaResumoSQL(Adaptador.SelectCommand.ExecuteNonQuery(), Mensagem, SQL.Replace(vbCrLf, ""), Indice)
            Else
                ' Any other statement, including a SELECT, is treated as returning rows.
                lConsulta = True
                Grid.Visible = True
                Navegador.Visible = True
                Resumo.Visible = False

                ' A new DataSet is used for each statement; Fill names the first result table
                ' NomeTabela, which is the table bound below, and names any further result sets
                ' NomeTabela1, NomeTabela2 and so on, which are not shown.
                Dim DataSetResultado As New DataSet
                Adaptador.Fill(DataSetResultado, NomeTabela)
                FonteDados.DataSource = DataSetResultado.Tables(NomeTabela)
                ' The navigator and the grid share FonteDados, the one BindingSource of the batch,
                ' so moving in the navigator moves the grid's current row.
                Navegador.BindingSource = FonteDados
                Grid.DataSource = FonteDados
                Grid.Refresh()

                GridTabela.Text = NomeTabela
                GridMensagem.Image = My.Resources.confirmar24x24
                GridMensagem.Text = "Consulta executada com sucesso!"
                ' An empty result clears the counter instead of showing "Registros: 0".
                GridRegistros.Text = If(Grid.Rows.Count = 0, "", "Registros: " & Grid.Rows.Count.ToString)
            End If

        Catch ex As Exception
            ' On failure the grid stays hidden and the summary shows; the error entry goes to the
            ' summary and the statement to ConsultaSQLErro, which makes this call and every later
            ' call of the batch return False.
            ErrorLogs.Logerrors(ex)
            lConsulta = False
            Grid.Visible = False
            Navegador.Visible = False
            Resumo.Visible = True
            GridMensagem.Image = My.Resources.error16x16
            GridMensagem.Text = ex.Message
            sResumo += AtualizarResumoError(ex.Message, SQL.Replace(vbCrLf, ""), Indice)
            ConsultaSQLErro = SQL
        Finally
            ' Runs on success, on failure and on the early return after Stop; closing a connection
            ' that never opened does nothing.
            Conexao.Close()
            ' CREATE, DROP, ALTER TABLE or a rename reopens the database so the tables tree is listed
            ' again.
            If SQL.ToUpper.Contains("CREATE TABLE") Or SQL.ToUpper.Contains("DROP TABLE") Or SQL.ToUpper.Contains("ALTER TABLE") Or SQL.ToUpper.Contains("RENAME ") Then
                ' Runs even when the statement failed, since it sits in Finally.
                BtnAbrirConexaoBanco.PerformClick()
            End If
        End Try

        Return lConsulta AndAlso ConsultaSQLErro = ""
    End Function

    ''' <summary>
    ''' Opens the find dialog of the active tab's editor; with no tabs open it does nothing.
    ''' </summary>
    Private Sub BtnQueryProcurar_Click(sender As Object, e As EventArgs) Handles BtnQueryProcurar.Click

        If ControleTabSQL.TabCount = 0 Then

            Exit Sub

        End If

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        TxtQuery.ShowFindDialog()

    End Sub

    ''' <summary>
    ''' Prints the active tab's editor with line numbers. The title is a localized text followed by
    ''' the text of the tab's file label, which is found by name on the tab's own status strip.
    ''' </summary>
    Private Sub BtnQueryImprimir_Click(sender As Object, e As EventArgs) Handles BtnQueryImprimir.Click


        If ControleTabSQL.TabCount = 0 Then

            Exit Sub

        End If

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()
        Dim StatusStripName As String = "StatusStripQuery" & TagAba
        Dim TxtQueryName As String = "TxtQuery" & TagAba
        Dim LblArquivoName As String = "LblArquivo" & TagAba


        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, TxtQueryName)

        ' Starts as an empty label, so with no matching item the title is the localized text plus
        ' a trailing space.
        Dim ToolStripLabel As New ToolStripStatusLabel
        Dim StatusStripTab As StatusStrip = RecursiveFindControl(Me.ControleTabSQL, StatusStripName)

        ' Items are compared by Name late-bound; with Option Compare Text the match ignores case,
        ' and the last matching item is kept.
        For Each Item In StatusStripTab.Items

            If Item.Name = LblArquivoName Then

                ToolStripLabel = StatusStripTab.Items.Item(Item.Name)

            End If

        Next

        ' The editor lookup can return Nothing, in which case nothing is printed.
        If TxtQuery IsNot Nothing Then

            Dim imprimirTexto As New FastColoredTextBoxNS.PrintDialogSettings()

            imprimirTexto.Title = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10033") & " " & ToolStripLabel.Text
            imprimirTexto.Header = "&b&w&b"
            imprimirTexto.Footer = "Página &b&p"
            imprimirTexto.IncludeLineNumbers = True

            TxtQuery.Print(imprimirTexto)

        End If

    End Sub

    ''' <summary>
    ''' Opens the replace dialog of the active tab's editor; with no tabs open it does nothing.
    ''' </summary>
    Private Sub BtnQuerySubstituir_Click(sender As Object, e As EventArgs) Handles BtnQuerySubstituir.Click

        If ControleTabSQL.TabCount = 0 Then

            Exit Sub

        End If

        Dim TagAba As String = Me.BtnFecharAbaAtiva.Tag()

        Dim TxtQuery As FastColoredTextBoxNS.FastColoredTextBox = RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & TagAba)

        TxtQuery.ShowReplaceDialog()

    End Sub

End Class
