' Drives the object-explorer side of the SQL editor form. It connects to the chosen server and
' fills the database drop-down, lists a table's columns under its tree node, searches the tree,
' maps keyboard shortcuts to buttons, and copies, selects or exports the active result grid.
' MostrarBancosServidor runs first: it builds the shared connection string for the selected server
' type and gives BtnBancos one item per database, each wired to ListarTabelas_Click.
' AbrirCamposTabelas later switches on the same TIPO_BANCO_SELECIONADO to a per-engine column
' loader, such as PopularCamposNodePostgres, which also stores the column names in camposTabela.
' With Option Compare Text, every string =, <> and Select Case comparison in this file ignores
' case, so "postgres" matches "POSTGRES".
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.ListView
Imports FastColoredTextBoxNS
Imports MetroFramework
Imports MySql.Data.MySqlClient
Imports Npgsql
Imports System.Data.SqlClient
Imports SYBEVAN.FuncoesSQL
Imports SYBEVAN.Funcoes
Imports SYBEVAN.ErrorLogs
Imports SYBEVAN.Popup
Imports SYBEVAN.ListaCores
Imports SYBEVAN.SettingsManager
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports SYBEVAN.TabColorsSQL
Imports System.Security.Permissions

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

#Region "Variaveis"

#End Region

#Region "Funções/Subs"

    ''' <summary>
    ''' Rebuilds the children of the given node as one entry per column of a PostgreSQL table. The
    ''' node's Text is the table name and BancoConexao is the catalog (database). Columns come back
    ''' in ordinal_position order, so tree order matches table definition order.
    ''' </summary>
    Sub PopularCamposNodePostgres(ByVal e As TreeNode)
        Dim NoPai As TreeNode = Nothing
        Dim NomeBanco As String = e.Text
        Dim ChildNo As TreeNode = Nothing
        Dim campoNome As String = String.Empty
        NoPai = e
        ' Existing children are removed first, so opening the same table twice does not duplicate
        ' columns.
        NoPai.Nodes.Clear()

        Dim cn As New NpgsqlConnection
        Try

            Dim cmd As New NpgsqlCommand
            Dim da As NpgsqlDataAdapter
            Dim ds As New DataSet

            ' Uses CONNECTION_STRING_SQL, not the server-level CONNECTION_STRING_SQLSERVER built
            ' in MostrarBancosServidor, so it must already point at a database on the server.
            cn.ConnectionString = CONNECTION_STRING_SQL

            cn.Open()


            cmd.Connection = cn
            cmd.CommandType = CommandType.Text
            ' The query shapes each column into display pieces. DETALHE adds the length only when
            ' one exists, for example character varying(50) but plain integer. NULO is " NOT NULL
            ' " or " NULL ". PADRAO is " DEFAULT <expr>" or empty. Excluding pg_catalog and
            ' information_schema keeps system tables with the same name out of the result.
            cmd.CommandText = "SELECT column_name as ""CAMPO""
,Case When character_maximum_length is null THEN data_type ELSE CONCAT(data_type,'(',character_maximum_length,')') END ""DETALHE""
,Case When is_nullable = 'NO' THEN ' NOT NULL ' ELSE ' NULL ' END ""NULO""
,Case When column_default is null THEN '' ELSE CONCAT(' DEFAULT ',column_default) END ""PADRAO""
FROM information_schema.columns WHERE table_catalog = @catalogo AND table_name = @tabela AND table_schema NOT IN ('pg_catalog', 'information_schema') ORDER BY ordinal_position;"
            ' Values are passed as parameters rather than concatenated into the SQL. A Nothing
            ' value becomes an empty string, which simply matches no rows.
            cmd.Parameters.AddWithValue("@catalogo", If(BancoConexao, ""))
            cmd.Parameters.AddWithValue("@tabela", If(NomeBanco, ""))


            da = New NpgsqlDataAdapter(cmd)
            da.Fill(ds)

            ' If the connection is no longer open after the fill, no rows are read, but the
            ' connection is still closed and the node expanded.
            If cn.FullState = ConnectionState.Open Then
                Dim SQLCriarScripts = ""

                For Each row As DataRow In ds.Tables(0).Rows
                    Dim NomeColuna = ""
                    Dim DetalheColuna = ""
                    Dim PadraoColuna = ""
                    Dim NuloColuna = ""

                    ' Each field is checked for DBNull separately, so a missing value leaves that
                    ' piece as an empty string instead of throwing on the String assignment.
                    If IsDBNull(row("CAMPO")) = False Then
                        NomeColuna = row("CAMPO")
                    End If
                    If IsDBNull(row("DETALHE")) = False Then
                        DetalheColuna = row("DETALHE")
                    End If
                    If IsDBNull(row("PADRAO")) = False Then
                        PadraoColuna = row("PADRAO")
                    End If
                    If IsDBNull(row("NULO")) = False Then
                        NuloColuna = row("NULO")
                    End If

                    ' Example: column nome, character varying(50), not nullable, no default gives
                    ' "nome [ character varying(50) NOT NULL  ]". The double space comes from
                    ' NULO's trailing space followed by " ]".
                    campoNome = NomeColuna + " [ " + DetalheColuna + PadraoColuna + NuloColuna + " ]"

                    ' Child nodes get key "Column" and image index 8 for both states. Tag holds
                    ' the bare column name, so later code can use it without the type text.
                    ChildNo = NoPai.Nodes.Add("Column", campoNome, 8, 8)
                    ChildNo.Tag = NomeColuna


                    ' Collects names as "id ,nome ," so that camposTabela can be built after the
                    ' loop.
                    SQLCriarScripts += NomeColuna & " ,"

                    ' These two menu items are switched on only when the table returned at least
                    ' one column row.
                    SelectTop1000ToolStripMenuItem.Enabled = True
                    CriarScriptsToolStripMenuItem.Enabled = True
                Next

                If SQLCriarScripts <> "" Then
                    ' Mid drops the final comma: "id ,nome ," becomes "id ,nome ". The split then
                    ' gives {"id ", "nome "}, each keeping its trailing space.
                    SQLCriarScripts = Mid(SQLCriarScripts, 1, Len(SQLCriarScripts) - 1)
                    camposTabela = SQLCriarScripts.Split(",")
                End If

                ds.Dispose()

            Else

            End If


            cn.Close()
            NoPai.Expand()
        Catch ex As Exception
            ' Any failure, from connecting, the query or the row reads, is logged and shown as a
            ' popup. Finally still disposes the connection.
            Logerrors(ex)
            PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            cn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the recursive text search once per root node of TvTabelas. FindRecursiveNode walks each
    ''' subtree, using the current search box text.
    ''' </summary>
    Private Sub FindByText()
        For Each item As TreeNode In TvTabelas.Nodes
            FuncoesSQL.FindRecursiveNode(TxtProcurarTabela.Text, TvTabelas, item)
        Next
    End Sub

    ''' <summary>
    ''' Sends the selected tree node to the column loader for the active engine. An empty engine
    ''' type exits without touching the node.
    ''' </summary>
    Sub AbrirCamposTabelas(ByVal NoSelecionado As TreeNode)
        Select Case TIPO_BANCO_SELECIONADO
            Case ""
                Exit Sub
            Case "MS SQL SERVER"
                PopularCamposNode(NoSelecionado)
            Case "MS ACCESS"
                PopularCamposNodeAccess(NoSelecionado)
            Case "SQLITE"
                PopularCamposNodeSqlite(NoSelecionado)
            Case "MYSQL"
                PopularCamposNodeMySQL(NoSelecionado)
            Case "ORACLE"

            Case "POSTGRES"
                PopularCamposNodePostgres(NoSelecionado)


        End Select
    End Sub
    ''' <summary>
    ''' Ctrl+O and Ctrl+N are forwarded as button clicks, so the same code runs as a mouse click.
    ''' Modifiers must equal exactly Control, so Ctrl+Shift+O does not trigger it.
    ''' </summary>
    Private Sub FrmEditorSQL_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'CTRL + O
        If e.KeyCode = Keys.O AndAlso e.Modifiers = Keys.Control Then
            BtnQueryAbrir.PerformClick()
            'CTRL + N
        ElseIf e.KeyCode = Keys.N AndAlso e.Modifiers = Keys.Control Then
            BtnQueryNovo.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Editor shortcuts: F5 runs the query, Ctrl+S saves and Ctrl+P prints, each by clicking the
    ''' matching button or menu item.
    ''' </summary>
    Sub TxtQuery_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        'Executar Funçãoo
        If e.KeyCode = Keys.F5 Then
            BtnQueryExecutar.PerformClick()
            'SALVAR TXT DO EDITOR
            'Salvar
        ElseIf e.KeyCode = Keys.S AndAlso e.Modifiers = Keys.Control Then
            SalvarToolStripMenuItem.PerformClick()
        ElseIf e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
            BtnQueryImprimir.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Connects to the selected server and lists its databases in BtnBancos. ServidorSalvo is the
    ''' database to show as current; its drop-down entry gets the check mark. Labels, the button and
    ''' the table tree are cleared first, so a failed or rejected connection leaves a blank panel
    ''' rather than the previous server's data.
    ''' </summary>
    Sub MostrarBancosServidor(ByVal ServidorSalvo As String)
        Try

            LblTipoConexaoConectada.Text = TIPO_BANCO_SELECIONADO
            TxtServidores.Text = ServidorSelecionado
            LblBancoConectado.Text = ""
            BtnBancos.Text = ""
            BtnBancos.Tag = ""
            LblPrevilegio.Text = ""
            LblNoClicado.Text = ""

            TvTabelas.Nodes.Clear()


            ' AutenticacaoSelecionado 2 means user and password, 1 means integrated or OS
            ' authentication, and any other value produces no connection string. The stored user
            ' and password pass through DecryptData before being placed in the string.
            If TIPO_BANCO_SELECIONADO = "MS SQL SERVER" Then
                'Verificar campos se preenchidos
                If AutenticacaoSelecionado = 2 Then
                    If ServidorSelecionado = "" Or UsuarioSelecionado = "" Or SenhaSelecionada = "" Then
                        Exit Sub
                    End If
                    CONNECTION_STRING_SQLSERVER = "data source=" & ServidorSelecionado.Trim() & ";persist security info=True; user id=" & bancodedados.Encriptacao.DecryptData(UsuarioSelecionado.Trim()) & ";password=" & bancodedados.Encriptacao.DecryptData(SenhaSelecionada.Trim()) & ""
                ElseIf AutenticacaoSelecionado = 1 Then
                    If ServidorSelecionado = "" Then
                        Exit Sub
                    End If
                    CONNECTION_STRING_SQLSERVER = "Data Source=" & ServidorSelecionado.Trim() & ";Integrated Security=True"
                Else
                    CONNECTION_STRING_SQLSERVER = ""
                End If

                If CONNECTION_STRING_SQLSERVER = "" Then
                    Exit Sub
                End If

                ' Reachability is tested before any database call, so an offline host gets a popup
                ' instead of a connection timeout.
                If EstaOnline(ServidorSelecionado.Trim) = False Then
                    PopupShow("Offline", "O servidor " & ServidorSelecionado.Trim & " não está online!", "erro64x64")
                    Exit Sub
                End If

                Dim listItemBancos = FuncoesSQL.GetDatabaseNames(CONNECTION_STRING_SQLSERVER)

                ' BancoConexao is shared with the column loaders, which use it as the catalog to
                ' query.
                BancoConexao = ServidorSalvo
                'Se Algum banco foi selecianado deixa o nome do banco no servidor do painel
                If BancoConexao <> "" Then

                End If
                BtnBancos.Text = BancoConexao
                BtnBancos.Tag = BancoConexao


                BtnBancos.DropDownItems.Clear()
                ' Each item uses the (text, image, onClick, name) constructor, so its Text and
                ' Name are both the database name. Clicking any item runs ListarTabelas_Click.
                BtnBancos.DropDownItems.AddRange((From itemBanco As String In listItemBancos
                                                  Select New ToolStripMenuItem(itemBanco, My.Resources.bancodados16x16, AddressOf ListarTabelas_Click, itemBanco)).ToArray)

                'Selecionar ultimo banco clicado nas tabelas
                Dim MenuItemDropDowns As ToolStripMenuItem
                For Each MenuItemDropDowns In BtnBancos.DropDownItems
                    ' Marks only the item whose name equals the remembered database, ignoring
                    ' case, and unchecks all others. An empty BancoConexao checks nothing.
                    If MenuItemDropDowns.Text.ToLower = BancoConexao.ToLower Then
                        MenuItemDropDowns.Checked = True
                    Else
                        MenuItemDropDowns.Checked = False
                    End If
                Next

            ElseIf TIPO_BANCO_SELECIONADO = "MYSQL" Then

                If ServidorSelecionado = "" Or UsuarioSelecionado = "" Or SenhaSelecionada = "" Then
                    Exit Sub
                End If

                'Verificar se esta onlinme o servidor
                If EstaOnline(ServidorSelecionado.Trim) = False Then
                    PopupShow("Offline", "O servidor " & ServidorSelecionado.Trim & " não está online!", "erro64x64")
                    Exit Sub
                End If


                ' The trailing empty database= keeps this MySQL connection unbound to a specific
                ' database while the list is read.
                FuncoesSQL.CONNECTION_STRING_SQLSERVER = "server=" & ServidorSelecionado.Trim & ";user id=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.UsuarioSelecionado.Trim()) & ";password=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim()) & ";database="

                Dim listItemBancos = FuncoesSQL.GetDatabaseNamesMySQL(FuncoesSQL.CONNECTION_STRING_SQLSERVER)
                BancoConexao = ServidorSalvo
                If BancoConexao <> "" Then

                End If
                BtnBancos.Text = BancoConexao
                BtnBancos.Tag = BancoConexao

                BtnBancos.DropDownItems.Clear()
                BtnBancos.DropDownItems.AddRange((From itemBanco As String In listItemBancos
                                                  Select New ToolStripMenuItem(itemBanco, My.Resources.bancodados16x16, AddressOf ListarTabelas_Click, itemBanco)).ToArray)

                'Selecionar ultimo banco clicado nas tabelas
                Dim MenuItemDropDowns As ToolStripMenuItem
                For Each MenuItemDropDowns In BtnBancos.DropDownItems
                    If MenuItemDropDowns.Text.ToLower = BancoConexao.ToLower Then
                        MenuItemDropDowns.Checked = True
                    Else
                        MenuItemDropDowns.Checked = False
                    End If
                Next

            ElseIf TIPO_BANCO_SELECIONADO = "POSTGRES" Then
                If ServidorSelecionado = "" Or UsuarioSelecionado = "" Or SenhaSelecionada = "" Then
                    Exit Sub
                End If

                'Verificar se esta onlinme o servidor
                If EstaOnline(ServidorSelecionado.Trim) = False Then
                    PopupShow("Offline", "O servidor " & ServidorSelecionado.Trim & " não está online!", "erro64x64")
                    Exit Sub
                End If

                ' PostgreSQL always connects to a database (an empty Database= means one named
                ' after the user), so the listing connects to the server's postgres database.
                ' PortaSelecionada supplies the port.
                FuncoesSQL.CONNECTION_STRING_SQLSERVER = "Server=" & ServidorSelecionado.Trim() & ";" & "Port=" & PortaSelecionada & ";" & "Database=postgres;" & "User Id=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.UsuarioSelecionado.Trim()) & ";" & "Password=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim()) & ";"

                Dim listItemBancos = FuncoesSQL.GetDatabaseNamesPostgres(FuncoesSQL.CONNECTION_STRING_SQLSERVER)
                BancoConexao = ServidorSalvo

                BtnBancos.Text = BancoConexao
                BtnBancos.Tag = BancoConexao

                BtnBancos.DropDownItems.Clear()
                BtnBancos.DropDownItems.AddRange((From itemBanco As String In listItemBancos
                                                  Select New ToolStripMenuItem(itemBanco, My.Resources.bancodados16x16, AddressOf ListarTabelas_Click, itemBanco)).ToArray)

                'Selecionar ultimo banco clicado nas tabelas
                Dim MenuItemDropDowns As ToolStripMenuItem
                For Each MenuItemDropDowns In BtnBancos.DropDownItems
                    If MenuItemDropDowns.Text.ToLower = BancoConexao.ToLower Then
                        MenuItemDropDowns.Checked = True
                    Else
                        MenuItemDropDowns.Checked = False
                    End If
                Next

            ElseIf TIPO_BANCO_SELECIONADO = "ORACLE" Then
                'Verificar se esta onlinme o servidor
                If EstaOnline(ServidorSelecionado.Trim) = False Then
                    PopupShow("Offline", "O servidor " & ServidorSelecionado.Trim & " não está online!", "erro64x64")
                    Exit Sub
                End If

                If AutenticacaoSelecionado = 2 Then

                    If ServidorSelecionado = "" Or UsuarioSelecionado = "" Or SenhaSelecionada = "" Then
                        Exit Sub
                    End If

                    ' PrevilegioSelecionado picks the session role: 0 is a normal login, 1 adds
                    ' SYSDBA and 2 adds SYSOPER.
                    If PrevilegioSelecionado = 0 Then
                        CONNECTION_STRING_SQLSERVER = "Data Source=" & ServidorSelecionado.Trim & ";User Id=" & bancodedados.Encriptacao.DecryptData(UsuarioSelecionado.Trim) & ";Password=" & bancodedados.Encriptacao.DecryptData(SenhaSelecionada.Trim) & ";Integrated Security=no;"
                    ElseIf PrevilegioSelecionado = 1 Then
                        CONNECTION_STRING_SQLSERVER = "Data Source=" & ServidorSelecionado.Trim & ";User Id=" & bancodedados.Encriptacao.DecryptData(UsuarioSelecionado.Trim) & ";Password=" & bancodedados.Encriptacao.DecryptData(SenhaSelecionada.Trim) & ";DBA Privilege=SYSDBA;"
                    ElseIf PrevilegioSelecionado = 2 Then
                        CONNECTION_STRING_SQLSERVER = "Data Source=" & ServidorSelecionado.Trim & ";User Id=" & bancodedados.Encriptacao.DecryptData(UsuarioSelecionado.Trim) & ";Password=" & bancodedados.Encriptacao.DecryptData(SenhaSelecionada.Trim) & ";DBA Privilege=SYSOPER;"
                    End If
                ElseIf AutenticacaoSelecionado = 1 Then
                    If ServidorSelecionado = "" Then
                        Exit Sub
                    End If
                    PrevilegioSelecionado = 0
                    ' User Id=/ asks Oracle for operating-system authentication. The privilege is
                    ' reset to 0 because DBA roles are only applied in the password branch.
                    CONNECTION_STRING_SQLSERVER = "Data Source=" & ServidorSelecionado & ";User Id=/;"
                Else
                    CONNECTION_STRING_SQLSERVER = ""
                End If

                If CONNECTION_STRING_SQLSERVER = "" Then
                    Exit Sub
                End If

                LblPrevilegio.Text = PrevilegioTextoSelecionado

                Dim listItemBancos = FuncoesSQL.GetDatabaseNamesOracle(CONNECTION_STRING_SQLSERVER)
                BancoConexao = ServidorSalvo
                BtnBancos.Text = BancoConexao
                BtnBancos.Tag = BancoConexao
                'Adicionar Banco do Servidor
                BtnBancos.DropDownItems.Clear()
                BtnBancos.DropDownItems.AddRange((From itemBanco As String In listItemBancos
                                                  Select New ToolStripMenuItem(itemBanco, My.Resources.bancodados16x16, AddressOf ListarTabelas_Click, itemBanco)).ToArray)

                'Selecionar ultimo banco clicado nas tabelas
                For Each menuItem As ToolStripMenuItem In BtnBancos.DropDownItems
                    If menuItem.Text.ToLower = BancoConexao.ToLower Then
                        menuItem.Checked = True
                    Else
                        menuItem.Checked = False
                    End If
                Next

            Else
                ' Every other type is treated as file-based, such as Access or SQLite, where
                ' ServidorSelecionado is a file path. There is no database list, so BtnBancos is
                ' hidden.
                If File.Exists(ServidorSelecionado) = False Then
                    PopupShow("Offline", "O arquivo " & ServidorSelecionado & " não existe mais!", "erro64x64")
                    Exit Sub
                Else
                    BtnBancos.Visible = False
                End If
            End If

        Catch ex As Exception
            Logerrors(ex)
            PopupShow("Erro", ex.Message, "erro64x64")
        End Try
    End Sub

#End Region

#Region "Eventos"

    ''' <summary>
    ''' Enter runs the tree search unless the box is empty or still shows the "Procurar..."
    ''' placeholder. SuppressKeyPress stops Enter from producing a beep or newline.
    ''' </summary>
    Private Sub TxtProcurarTabela_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtProcurarTabela.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            If TxtProcurarTabela.Text <> "Procurar..." AndAlso TxtProcurarTabela.Text <> "" Then
                ' BeginUpdate/EndUpdate wraps the back-color reset and search, so the tree
                ' repaints once instead of for every node touched.
                TvTabelas.BeginUpdate()
                ClearBackColorArvore(TvTabelas)
                FindByText()
                TvTabelas.EndUpdate()
                TvTabelas.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This handler and the MouseClick one below act as a placeholder: leaving the box empty
    ''' restores grey "Procurar...", and clicking on the placeholder clears it for typing.
    ''' </summary>
    Private Sub TxtProcurarTabela_LostFocus(sender As Object, e As EventArgs) Handles TxtProcurarTabela.LostFocus
        If TxtProcurarTabela.Text = "" Then
            TxtProcurarTabela.Text = "Procurar..."
            TxtProcurarTabela.ForeColor = Color.DarkGray
        End If
    End Sub

    Private Sub TxtProcurarTabela_MouseClick(sender As Object, e As MouseEventArgs) Handles TxtProcurarTabela.MouseClick
        If TxtProcurarTabela.Text = "Procurar..." Then
            TxtProcurarTabela.Text = ""
            TxtProcurarTabela.ForeColor = Color.Black
        End If
    End Sub

    Private Sub AbrirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirToolStripMenuItem.Click
        AbrirCamposTabelas(TvTabelas.SelectedNode)
    End Sub

    ''' <summary>
    ''' Ctrl+F jumps to the search box. Enter on any node, or Right arrow or numpad + on a node
    ''' below the root, opens details through Detalhamento using the node's level and Tag.
    ''' </summary>
    Private Sub TvTabelas_KeyDown(sender As Object, e As KeyEventArgs) Handles TvTabelas.KeyDown
        If e.KeyCode = Keys.F AndAlso e.Modifiers = Keys.Control Then
            TxtProcurarTabela.Focus()
        ElseIf e.KeyCode = Keys.Enter Or (e.KeyCode = Keys.Right AndAlso TvTabelas.SelectedNode.Level > 0) Or (e.KeyData = Keys.Add AndAlso TvTabelas.SelectedNode.Level > 0) Then
            e.SuppressKeyPress = True
            Dim NivelNo As Integer = TvTabelas.SelectedNode.Level
            Dim NomeServidor As String = TvTabelas.SelectedNode.Tag

            Detalhamento(NivelNo, NomeServidor)
        End If
    End Sub

    ''' <summary>
    ''' The active tab's grid is located by name. BtnFecharAbaAtiva.Tag holds the tab index, for
    ''' example "3" gives "DgvResultado3", searched recursively under ControleTabSQL.
    ''' </summary>
    Private Sub BtnMenuGridCopiarTudo_Click(sender As Object, e As EventArgs) Handles BtnMenuGridCopiarTudo.Click
        Dim IndexTabAberta As String = BtnFecharAbaAtiva.Tag
        Dim DataGridResultado As String = "DgvResultado" & IndexTabAberta
        Dim DgvResultado As DataGridView = FuncoesSQL.RecursiveFindControl(ControleTabSQL, DataGridResultado)
        ' Header text is forced on only for this copy. After copying, the selection is cleared and
        ' the mode goes back to EnableWithAutoHeaderText, so normal copies keep their usual header
        ' behaviour.
        DgvResultado.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        DgvResultado.SelectAll()
        Dim SaveToClipboard As DataObject = DgvResultado.GetClipboardContent()
        ' GetClipboardContent returns Nothing when nothing is selected. In that case the clipboard
        ' is left unchanged.
        If Not IsNothing(SaveToClipboard) Then Clipboard.SetDataObject(SaveToClipboard)

        DgvResultado.ClearSelection()
        DgvResultado.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        DgvResultado.Focus()
    End Sub

    Private Sub BtnMenuGridCopiar_Click(sender As Object, e As EventArgs) Handles BtnMenuGridCopiar.Click
        Dim IndexTabAberta As String = BtnFecharAbaAtiva.Tag
        Dim DataGridResultado As String = "DgvResultado" & IndexTabAberta
        Dim DgvResultado As DataGridView = FuncoesSQL.RecursiveFindControl(ControleTabSQL, DataGridResultado)
        ' Copies only the cells the user has selected, and only as plain text, unlike the copy-all
        ' action which sets the full data object.
        Dim ConteudoSelecionado As DataObject = DgvResultado.GetClipboardContent()
        If Not IsNothing(ConteudoSelecionado) Then Clipboard.SetText(ConteudoSelecionado.GetText)
    End Sub

    Private Sub BtnMenuGridSelecionar_Click(sender As Object, e As EventArgs) Handles BtnMenuGridSelecionar.Click
        Dim IndexTabAberta As String = BtnFecharAbaAtiva.Tag
        Dim DataGridResultado As String = "DgvResultado" & IndexTabAberta
        Dim DgvResultado As DataGridView = FuncoesSQL.RecursiveFindControl(ControleTabSQL, DataGridResultado)
        ' Finds the active tab's grid the same way as the copy actions and selects every cell
        ' without copying.
        DgvResultado.SelectAll()
    End Sub

    ''' <summary>
    ''' Exporting is delegated entirely to SalvarResultadoGrid.
    ''' </summary>
    Private Sub BtnMenuGridExportar_Click(sender As Object, e As EventArgs) Handles BtnMenuGridExportar.Click
        SalvarResultadoGrid()
    End Sub

#End Region


End Class
