' Opens a connection to the chosen database type, fills the table tree, and runs the editor's SQL
' against the active query tab. AbrirConexao builds FuncoesSQL.CONNECTION_STRING_SQL from the
' selected server, database, port and decrypted credentials. It then starts a MostrarTabelas
' function, on a worker thread for SQL Server, Access, SQLite and MySQL and directly for Postgres,
' and writes the connection settings to the INI file. Each MostrarTabelas function reads the table
' names, rebuilds TvTabelas under one "Tabelas" root and refills declarationSnippets.
' BtnQueryExecutar_Click runs ExecutarConsultaSQL on a worker thread, which finds the active tab's
' controls by name, hands the query to the executor for the database type and loads the result's
' column headers into the field list. Option Compare Text makes the file's = and Select Case
' string tests ignore case, so a type of "mysql" matches "MYSQL".
Option Compare Text
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports System.Threading
Imports FastColoredTextBoxNS
Imports System.Data.Common
Imports Npgsql
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the worker thread started by BtnQueryExecutar_Click and returns at once when no tab
    ''' is open. The active tab is found through the suffix in BtnFecharAbaAtiva.Tag, and every
    ''' lookup below relies on each control of that tab carrying the same suffix. With a Tag of "3",
    ''' the editor is found as "TxtQuery3" and the grid as "DgvResultado3".
    ''' </summary>
    Public Sub ExecutarConsultaSQL()
        If ControleTabSQL.TabCount = 0 Then Return
        Dim continuarProcessamento As Boolean = False
        Dim gradeTexto As String = ""
        ' The value held in LblNoClicado.Tag is what the executor receives as the database name.
        Dim DatabaseName As String = LblNoClicado.Tag
        Dim IndexNomes As String = BtnFecharAbaAtiva.Tag
        Dim statusAba As String = "StatusGrid" & IndexNomes
        Dim painelPrincipal As String = "PainelGrid" & IndexNomes
        Dim nomeQuery As String = "TxtQuery" & IndexNomes
        Dim nomePainelGrid As String = "DgvResultado" & IndexNomes
        Dim nomeGridTabela As String = "LblGridTabela" & IndexNomes
        Dim nomeGridRegistros As String = "LbLGridRegistros" & IndexNomes
        Dim nomeGridMensagens As String = "LblGridMensagem" & IndexNomes
        Dim nomeGridTempo As String = "LblGridTempo" & IndexNomes
        Dim nomeTxtCamposConsulta As String = "TxtCamposConsulta" & IndexNomes
        Dim nomeBarraFerramentas As String = "BarraFerramentasGrid" & IndexNomes
        Dim nomeToolNavigation As String = "BindingNavigator" & IndexNomes
        Dim nomeRichMessagens As String = "TxtResumo" & IndexNomes
        Dim nomeSplitTabela As String = "DivisorTelasDireito" & IndexNomes
        ' These start as detached placeholders. If no status item or combo of the expected name
        ' exists, the executor still gets a live object, but its changes show nowhere.
        Dim GridTabela As ToolStripStatusLabel = New ToolStripStatusLabel
        Dim GridRegistros As ToolStripStatusLabel = New ToolStripStatusLabel
        Dim GridTempo As ToolStripStatusLabel = New ToolStripStatusLabel
        Dim GridMensagem As ToolStripStatusLabel = New ToolStripStatusLabel
        Dim TxtCamposConsulta As ToolStripComboBox = New ToolStripComboBox
        Dim SplitTabela As SplitContainer = FuncoesSQL.RecursiveFindControl(ControleTabSQL, nomeSplitTabela)
        Dim PainelGrid As Panel = FuncoesSQL.RecursiveFindControl(ControleTabSQL, painelPrincipal)
        Dim nomeEditor As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(ControleTabSQL, nomeQuery)
        Dim GridResultadoDGV As DataGridView = FuncoesSQL.RecursiveFindControl(ControleTabSQL, nomePainelGrid)
        Dim TxtResumo As RichTextBox = FuncoesSQL.RecursiveFindControl(ControleTabSQL, nomeRichMessagens)
        Dim BindNavegador As BindingNavigator = FuncoesSQL.RecursiveFindControl(ControleTabSQL, nomeToolNavigation)
        Dim BarraStatus As StatusStrip = FuncoesSQL.RecursiveFindControl(ControleTabSQL, statusAba)
        Dim DataInicio As DateTime
        Dim sqlQuery As String
        ' The controls of the tab are read and set on the form's thread (on Mono a control changed
        ' from another thread can corrupt the drawing state).
        SplitTabela.Invoke(New Action(Sub()
        ' ToolStrip items are not controls, so the status labels are found by walking the strip's
        ' Items and comparing names in lower case. Because item is typed Object, Name is resolved
        ' by late binding at run time.
        For Each item As Object In BarraStatus.Items
            If item.Name.ToString.ToLower = nomeGridTabela.ToLower Then
                GridTabela = BarraStatus.Items.Item(item.Name)
            End If
            If item.Name.ToString.ToLower = nomeGridRegistros.ToLower Then
                GridRegistros = BarraStatus.Items.Item(item.Name)
            End If
            If item.Name.ToString.ToLower = nomeGridMensagens.ToLower Then
                GridMensagem = BarraStatus.Items.Item(item.Name)
            End If
            If item.Name.ToString.ToLower = nomeGridTempo.ToLower Then
                GridTempo = BarraStatus.Items.Item(item.Name)
            End If
        Next
        For Each item As Object In BindNavegador.Items
            ' Option Compare Text makes this = ignore case as well, like the ToLower tests above.
            If item.Name = nomeTxtCamposConsulta Then
                TxtCamposConsulta = BindNavegador.Items.Item(item.Name)
                ' The previous result's field list is detached before the run. The list is filled
                ' again with the new headers after the executor returns.
                TxtCamposConsulta.ComboBox.DataSource = Nothing
            End If
        Next

        ' The whole editor text is the query unless text is selected. A selection of even one
        ' character replaces it, so only that part runs.
        sqlQuery = nomeEditor.Text

        ' gradeTexto is "grade" when the form's Grade flag is set and empty otherwise, and the
        ' executor receives it unchanged.
        If Grade Then gradeTexto = "grade"
        If Len(nomeEditor.SelectedText) > 0 Then sqlQuery = nomeEditor.SelectedText

        ' The message label is switched to an hourglass image and bold text with a translated
        ' message from the "geral" section before the executor is called.
        GridMensagem.Image = My.Resources.hourglass002
        GridMensagem.Font = New System.Drawing.Font(GridMensagem.Font, System.Drawing.FontStyle.Bold)
        GridMensagem.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao,
                                                "geral", "10051")
        GridTempo.Text = ""
        GridRegistros.Text = ""
        TxtResumo.ScrollBars = RichTextBoxScrollBars.ForcedVertical
        ' The start time is taken here, so the elapsed time shown at the end covers the executor
        ' call and the header copy as well.
        DataInicio = DateTime.Now
        ' TxtResumo is shown only for schema and data-changing statements, using a substring test
        ' on the upper-cased query. For example, "insert into t values (1)" becomes "INSERT INTO
        ' ..." and matches "INSERT ", while a plain SELECT hides the box. The keyword counts
        ' wherever it appears in the text.
        If sqlQuery.ToUpper.Contains("CREATE TABLE") Then
            TxtResumo.Visible = True
        ElseIf sqlQuery.ToUpper.Contains("DROP TABLE") Then
            TxtResumo.Visible = True
        ElseIf sqlQuery.ToUpper.Contains("ALTER TABLE") Then
            TxtResumo.Visible = True
        ElseIf sqlQuery.ToUpper.Contains("DELETE FROM") Then
            TxtResumo.Visible = True
        ElseIf sqlQuery.ToUpper.Contains("INSERT ") Then
            TxtResumo.Visible = True
        ElseIf sqlQuery.ToUpper.Contains("UPDATE ") Then
            TxtResumo.Visible = True
        Else
            TxtResumo.Visible = False
        End If
                                      End Sub))
        ' Invoke is synchronous, so sqlQuery, gradeTexto and the found labels are all set before
        ' this dispatch runs on the worker thread. An empty type and ORACLE run nothing, but the
        ' header copy and the final UI updates below still run.
        Select Case FuncoesSQL.TIPO_BANCO_SELECIONADO
            Case ""
            Case "MS SQL SERVER"
                continuarProcessamento = ExecutarSQL(sqlQuery, DatabaseName, gradeTexto, GridResultadoDGV, GridTabela,
                                                     GridRegistros, GridMensagem, TxtCamposConsulta, BindNavegador,
                                                     TxtResumo, SplitTabela)
            Case "MS ACCESS"
                continuarProcessamento = ExecutarSQLAccess(sqlQuery, DatabaseName, gradeTexto, GridResultadoDGV, GridTabela,
                                                           GridRegistros, GridMensagem, TxtCamposConsulta, BindNavegador,
                                                           TxtResumo, SplitTabela)
            Case "SQLITE"
                continuarProcessamento = ExecutarSQLite(sqlQuery, DatabaseName, gradeTexto, GridResultadoDGV, GridTabela,
                                                        GridRegistros, GridMensagem, TxtCamposConsulta, BindNavegador,
                                                        TxtResumo, SplitTabela)
            Case "MYSQL"
                continuarProcessamento = ExecutarMySQL(sqlQuery, DatabaseName, gradeTexto, GridResultadoDGV, GridTabela,
                                                       GridRegistros, GridMensagem, TxtCamposConsulta, BindNavegador,
                                                       TxtResumo, SplitTabela)
            Case "POSTGRES"
                continuarProcessamento = ExecutarPostgres(sqlQuery, DatabaseName, gradeTexto, GridResultadoDGV, GridTabela,
                                                          GridRegistros, GridMensagem, TxtCamposConsulta, BindNavegador,
                                                          TxtResumo, SplitTabela)
            Case "ORACLE"
        End Select

        ' The headers are read after the executor returns, so they reflect the columns the grid
        ' holds now. With no columns, only the empty first entry remains.
        Dim dataProp = (From header As DataGridViewColumn In GridResultadoDGV.Columns.Cast(Of DataGridViewColumn)() Select header.HeaderText).ToArray
        ' lstStr is a form field that is cleared and refilled here, with an empty string first so
        ' the field list opens on a blank choice. For columns Id and Nome the list becomes "",
        ' "Id", "Nome".
        lstStr.Clear()
        lstStr.Add("")
        For Each linha As String In dataProp
            lstStr.Add(linha)
        Next

        SplitTabela.Invoke(New Action(Sub()
                                          ' The results area starts collapsed; it opens on the first run.
                                          SplitTabela.Panel2Collapsed = False
                                          SplitTabela.Panel2.Visible = True
                                          ' A copy goes to the field list, so clearing lstStr for a search keeps the fields.
                                          TxtCamposConsulta.ComboBox.DataSource = lstStr.ToArray()
                                          ' Elapsed time is shown as hours, minutes, seconds and
                                          ' milliseconds, so a run of 1.5 seconds shows
                                          ' 00:00:01.500.
                                          GridTempo.Text = DateTime.Now.Subtract(DataInicio).ToString("hh\:mm\:ss\.fff")
                                          ' The stop button enabled by BtnQueryExecutar_Click is
                                          ' turned off here as the run ends.
                                          BtnParar.Enabled = False
                                      End Sub))
        ' As the last step of the run, TxtResumo gets its vertical bar forced again and is
        ' repainted, through its own Invoke on the form's thread.
        TxtResumo.Invoke(New Action(Sub()
                                        TxtResumo.ScrollBars = RichTextBoxScrollBars.ForcedVertical
                                        TxtResumo.Refresh()
                                    End Sub))
    End Sub
    ''' <summary>
    ''' Starts the query on a new background thread so the form stays responsive while the database
    ''' works. The thread is stored in trd.
    ''' </summary>
    Private Sub BtnQueryExecutar_Click(sender As Object, e As EventArgs) Handles BtnQueryExecutar.Click
        Try
            Dim nomeEditor As FastColoredTextBoxNS.FastColoredTextBox = FuncoesSQL.RecursiveFindControl(ControleTabSQL,
                                                                                                    "TxtQuery" & BtnFecharAbaAtiva.Tag)
            trd = New Thread(AddressOf ExecutarConsultaSQL)
            ' A background thread does not keep the process alive once the form closes.
            trd.IsBackground = True
            ' The stop flag is cleared before Start, so the new thread never sees a value left
            ' from an earlier stop.
            FuncoesSQL.lParaProcessamento = False
            trd.Start()
            ' BtnParar stays enabled until ExecutarConsultaSQL turns it off at the end of the run.
            BtnParar.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the connection string for the selected database type and loads that database's
    ''' tables. An empty NomeServidor reuses the last selected server, while a non-empty one
    ''' replaces it in FuncoesSQL.ServidorSelecionado. The method returns before touching the
    ''' connection when no type is selected or no server is known.
    ''' </summary>
    Public Sub AbrirConexao(ByVal NomeServidor As String)
        Dim Servidor As String = ""
        Select Case FuncoesSQL.TIPO_BANCO_SELECIONADO
            Case "" : Return
            Case Else
                ' The type label is set before the server check, so it shows the type even when
                ' the method then returns for lack of a server.
                LblTipoConexaoConectada.Text =
                    FuncoesSQL.TIPO_BANCO_SELECIONADO  'Nome do banco conectado(Sub Menu BtnBancos)
        End Select
        If NomeServidor = "" Then
            If FuncoesSQL.ServidorSelecionado = "" Then Return
            Servidor = FuncoesSQL.ServidorSelecionado
            TxtServidores.Text = Servidor
        Else
            Servidor = NomeServidor  'Nome do servidor
            FuncoesSQL.ServidorSelecionado = Servidor 'Salva o nome do servidor
            TxtServidores.Text = Servidor
        End If

        ' The database button and the clicked-node label are cleared for every type. Only the SQL
        ' Server, MySQL, Oracle and Postgres branches show the button again, so it stays hidden
        ' for Access and SQLite.
        BtnBancos.Text = ""
        BtnBancos.Tag = ""
        LblNoClicado.Text = ""
        BtnBancos.Visible = False

        Select Case FuncoesSQL.TIPO_BANCO_SELECIONADO
            Case ""
            Case "MS SQL SERVER"
                ' Authentication 1 uses the Windows login through Trusted_Connection, and 2
                ' decrypts the stored user and password into the string. Any other value leaves
                ' CONNECTION_STRING_SQL as it was.
                If FuncoesSQL.AutenticacaoSelecionado = 1 Then 'WINDOWS NT
                    FuncoesSQL.CONNECTION_STRING_SQL = "Server=" & Servidor.Trim & ";Database=" & FuncoesSQL.BancoConexao & ";Trusted_Connection=True;"
                ElseIf FuncoesSQL.AutenticacaoSelecionado = 2 Then
                    FuncoesSQL.CONNECTION_STRING_SQL = "Server=" & Servidor.Trim & ";Database=" & FuncoesSQL.BancoConexao & ";User Id=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.UsuarioSelecionado.Trim) & ";Password=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim) & ";"
                End If

                BtnBancos.Visible = True
                LblBancoConectado.Text = FuncoesSQL.BancoConexao
                BtnBancos.Text = FuncoesSQL.BancoConexao
                BtnBancos.Tag = FuncoesSQL.BancoConexao
                ' The chosen database name is saved through SalvarConexaoSQLCampos with the
                ' selected connection's code, before the tables load.
                bancodedados.SalvarConexaoSQLCampos("bancodados", FuncoesSQL.BancoConexao, 0,
                                                                 FuncoesSQL.CodigoConexaoSelecionado)  'Salva o nomedo Banco que foi escolhido
                ' The gear image and "Carregando..." stay until the Finally block of
                ' MostrarTabelasSQL resets them.
                LblNoClicado.Image = My.Resources.engrenagem16x16
                LblNoClicado.Text = "Carregando..."
                ' Table loading runs on a worker thread so the form stays usable. The new thread
                ' replaces any earlier one in trd.
                trd = New Thread(Sub()
                                     MostrarTabelasSQL()
                                 End Sub)
                trd.IsBackground = True
                trd.Start()
            Case "MS ACCESS"
                ' For Access, Servidor is the file given as Data Source to the ACE OLEDB 12.0
                ' provider. A stored password is decrypted into Jet OLEDB:Database Password only
                ' when one exists.
                If FuncoesSQL.SenhaSelecionada.Trim = "" Then
                    FuncoesSQL.CONNECTION_STRING_SQL = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Servidor.Trim & ";Persist Security Info=False;"
                Else
                    FuncoesSQL.CONNECTION_STRING_SQL = "Provider = Microsoft.ACE.OLEDB.12.0;Data Source=" & Servidor.Trim & ";Jet OLEDB:Database Password = " & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim) & ";"
                End If

                LblNoClicado.Image = My.Resources.engrenagem16x16
                LblNoClicado.Text = "Carregando..."
                trd = New Thread(Sub()
                                     MostrarTabelasAccess()
                                 End Sub)
                trd.IsBackground = True
                trd.Start()  'Chama a rotina para carregar as tabelas
            Case "SQLITE"
                ' For SQLite, Servidor is likewise the file used as Data Source. Version=3 is
                ' always added, and a decrypted Password is added only when one is stored.
                If FuncoesSQL.SenhaSelecionada.Trim = "" Then
                    FuncoesSQL.CONNECTION_STRING_SQL = "Data Source=" & Servidor.Trim & ";Version=3;"
                Else
                    FuncoesSQL.CONNECTION_STRING_SQL = "Data Source=" & Servidor.Trim & ";Version=3;Password=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim) & ";"
                End If
                LblNoClicado.Image = My.Resources.engrenagem16x16
                LblNoClicado.Text = "Carregando..."
                trd = New Thread(Sub()
                                     MostrarTabelasSQLite()
                                 End Sub)
                trd.IsBackground = True
                trd.Start()
            Case "MYSQL"
                ' MySQL takes host, port, database, and the decrypted user and password.
                ' PortaSelecionada is written into the string as text.
                FuncoesSQL.CONNECTION_STRING_SQL = "Server=" & Servidor.Trim & ";Port=" & CStr(FuncoesSQL.PortaSelecionada) & ";" &
                          "Database=" & FuncoesSQL.BancoConexao & ";" &
                          "Uid=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.UsuarioSelecionado.Trim) & ";" &
                          "Pwd=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim) & ";"

                LblNoClicado.Image = My.Resources.engrenagem16x16
                LblNoClicado.Text = "Carregando..."
                trd = New Thread(Sub()
                                     MostrarTabelasMySQL()
                                 End Sub)
                trd.IsBackground = True
                trd.Start()  'Chama a rotina para carregar as tabelas

                ' These button updates run while the worker may still be loading tables, and they
                ' do not wait for it.
                BtnBancos.Visible = True
                BtnBancos.Text = FuncoesSQL.BancoConexao
                BtnBancos.Tag = FuncoesSQL.BancoConexao
            Case "ORACLE"
                ' For Oracle the connection string is cleared and no tables are loaded;
                ' ExecutarConsultaSQL also runs nothing for this type.
                FuncoesSQL.CONNECTION_STRING_SQL = ""
                BtnBancos.Visible = True
            Case "POSTGRES"
                FuncoesSQL.CONNECTION_STRING_SQL = "Server=" & Servidor.Trim & ";Port=" & CStr(FuncoesSQL.PortaSelecionada) & ";" &
                          "Database=" & FuncoesSQL.BancoConexao & ";" &
                          "User Id=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.UsuarioSelecionado.Trim) & ";" &
                          "Password=" & bancodedados.Encriptacao.DecryptData(FuncoesSQL.SenhaSelecionada.Trim) & ";"

                ' Unlike the other types, Postgres tables load on the form's thread. Invoke called
                ' from that thread runs its delegate directly, so the form waits until the list is
                ' complete.
                If MostrarTabelasPostgres() = False Then
                End If

                BtnBancos.Visible = True
                BtnBancos.Text = FuncoesSQL.BancoConexao
                BtnBancos.Tag = FuncoesSQL.BancoConexao
        End Select

        ' Settings are written from the labels and fields just set, so the INI gets the database,
        ' type and server even while tables are still loading.
        SalvarConfiguracoesINI(False)
    End Sub

    ''' <summary>
    ''' Reconnects using the server already held in FuncoesSQL.ServidorSelecionado.
    ''' </summary>
    Private Sub BtnAbrirConexaoBanco_Click(sender As Object, e As EventArgs) Handles BtnAbrirConexaoBanco.Click
        AbrirConexao("")
    End Sub
    ''' <summary>
    ''' With Limpar set, the connection section of the INI is reset to empty or default values, and
    ''' the matching labels, the database menu and the table tree are cleared. Otherwise the current
    ''' values are written. LogCompleto is written only on reset. The saved values come from labels,
    ''' so those must be filled before this is called.
    ''' </summary>
    Private Sub SalvarConfiguracoesINI(ByVal Limpar As Boolean)
        If Limpar Then
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "BancoDados", "")
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Tipo", "")
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Autenticacao", CStr(0))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Servidor", "")
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Usuario", "")
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Senha", "")
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Porta", CStr(0))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados",
                     CStr(False))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "LogCompleto", CStr(True))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Previlegio1",
                     CStr(0))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Previlegio2",
                     "Standard")

            BtnBancos.Text = ""
            BtnBancos.DropDownItems.Clear()
            LblBancoConectado.Text = ""
            TxtServidores.Text = ""
            LblTipoConexaoConectada.Text = ""
            LblAutenticacao.Text = ""
            TvTabelas.Nodes.Clear()
        Else
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "BancoDados",
                     LblBancoConectado.Text)
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Tipo",
                     LblTipoConexaoConectada.Text)
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Autenticacao",
                     LblAutenticacao.Text)
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Servidor",
                     TxtServidores.Text)
            ' User and password go into the INI as held in FuncoesSQL. These are the same values
            ' that pass through DecryptData when a connection string is built.
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Usuario",
                     FuncoesSQL.UsuarioSelecionado)
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Senha",
                     FuncoesSQL.SenhaSelecionada)
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Porta",
                     CStr(FuncoesSQL.PortaSelecionada))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados",
                     CStr(FuncoesSQL.AbrirBancoAbertura))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Previlegio1",
                     CStr(FuncoesSQL.PrevilegioSelecionado))
            WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "Previlegio2",
                     FuncoesSQL.PrevilegioTextoSelecionado)
        End If
    End Sub
    ''' <summary>
    ''' Lists SQL Server tables for the string built by AbrirConexao and rebuilds TvTabelas. The
    ''' connection opens on the calling worker thread, but the reader runs inside Invoke on the
    ''' form's thread, because the tree is filled row by row. Returns True only when the whole list
    ''' was read.
    ''' </summary>
    Private Function MostrarTabelasSQL() As Boolean
        Dim MostrarResultado As Boolean = False
        Dim mensagem As String = ""
        Try
            Dim conn1 As SqlClient.SqlConnection
            Dim cmdTables As SqlClient.SqlCommand

            conn1 = New SqlClient.SqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            cmdTables = conn1.CreateCommand()
            ' No TABLE_TYPE filter is applied, so views from INFORMATION_SCHEMA.TABLES appear
            ' alongside base tables under one root, ordered by name.
            cmdTables.CommandText =
                "SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME FROM INFORMATION_SCHEMA.TABLES ORDER BY TABLE_NAME"
            conn1.Open()


            Dim reader As SqlClient.SqlDataReader = Nothing
            Dim table As DataTable = Nothing
            Dim tablename As String = String.Empty

            ' Control.Invoke passes an exception thrown inside the delegate back to this thread,
            ' where the Catch below logs it and shows the popup.
            TvTabelas.Invoke(New Action(Sub()
                                            Dim strDeclarationSnippets As String = ""
                                            TvTabelas.Nodes.Clear()
                                            ' The root has key and text "Tabelas" with image 1.
                                            ' Each table node has key "Table_" plus the name, with
                                            ' image 2.
                                            Dim NoTabelas As TreeNode = TvTabelas.Nodes.Add("Tabelas", "Tabelas", 1, 1)
                                            reader = cmdTables.ExecuteReader()
                                            While reader.Read()
                                                ' For schema dbo and table Clientes, the node gets
                                                ' text Clientes and Tag [dbo].[Clientes].
                                                tablename = reader("TABLE_NAME").ToString
                                                ' Text is the bare name the column loader looks up; Tag is the name the scripts use.
                                                NoTabelas.Nodes.Add("Table_" & tablename, tablename, 2, 2).Tag = "[" & reader("TABLE_SCHEMA").ToString & "].[" & tablename & "]"
                                                strDeclarationSnippets += tablename & ","
                                            End While
                                            reader.Close()
                                            conn1.Close()
                                            ' The names are gathered as one comma-joined string
                                            ' and then split into declarationSnippets. With no
                                            ' tables the test fails and the previous array is
                                            ' kept.
                                            If strDeclarationSnippets <> "" Then declarationSnippets = strDeclarationSnippets.TrimEnd(","c).Split(","c)
                                            NoTabelas.Expand()
                                            TvTabelas.SelectedNode = NoTabelas
                                            ' Return can see this value because Invoke waits for
                                            ' the delegate to finish.
                                            MostrarResultado = True
                                        End Sub))
        Catch ex As Exception
            ' A failure to connect, query or read ends here with False. If the failure came after
            ' Invoke began, the tree is left cleared or partly filled.
            ErrorLogs.Logerrors(ex)
            MostrarResultado = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao,
                                                      "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message,
                            "erro64x64")
        Finally
            ' Runs on success and on failure, ending the "Carregando..." set by AbrirConexao. The
            ' label belongs to the form's thread, so the change goes through Invoke.
            If StatusStrip1.IsHandleCreated Then StatusStrip1.Invoke(New Action(Sub()
            LblNoClicado.Image = My.Resources.novatabela16x16
            LblNoClicado.Text = ""
                                                                                End Sub))
        End Try

        Return MostrarResultado
    End Function

    ''' <summary>
    ''' Follows the same flow as MostrarTabelasSQL, but for MySQL. Only the schema named by
    ''' FuncoesSQL.BancoConexao is read, passed as a parameter, and each node's Tag is the bare
    ''' table name.
    ''' </summary>
    Private Function MostrarTabelasMySQL() As Boolean
        Dim MostrarResultado As Boolean = False
        Dim mensagem As String = ""
        Try
            Dim conMySQL As New MySqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            Dim cmdTabelas As MySqlCommand = conMySQL.CreateCommand()
            cmdTabelas.CommandText = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = @BancoConexao ORDER BY TABLE_NAME"
            cmdTabelas.Parameters.AddWithValue("@BancoConexao", FuncoesSQL.BancoConexao)
            conMySQL.Open()

            TvTabelas.Invoke(New Action(Sub()
                                            Dim strDeclarationSnippets As String = ""
                                            TvTabelas.Nodes.Clear()
                                            Dim NoTabelas As TreeNode = TvTabelas.Nodes.Add("Tabelas", "Tabelas", 1, 1)
                                            ' Using disposes the reader even when a row read
                                            ' throws, before the exception leaves Invoke.
                                            Using reader As MySqlDataReader = cmdTabelas.ExecuteReader()
                                                While reader.Read()
                                                    Dim tablename As String = reader("TABLE_NAME").ToString
                                                    NoTabelas.Nodes.Add("Table_" & tablename, tablename, 2, 2).Tag = tablename
                                                    strDeclarationSnippets += tablename & ","
                                                End While
                                            End Using
                                            conMySQL.Close()
                                            ' As for SQL Server, an empty list leaves the previous
                                            ' declarationSnippets in place.
                                            If strDeclarationSnippets <> "" Then declarationSnippets = strDeclarationSnippets.TrimEnd(","c).Split(","c)
                                            NoTabelas.Expand()
                                            TvTabelas.SelectedNode = NoTabelas
                                            MostrarResultado = True
                                        End Sub))
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MostrarResultado = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao,
                                                      "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message,
                            "erro64x64")
        Finally
            If StatusStrip1.IsHandleCreated Then StatusStrip1.Invoke(New Action(Sub()
            LblNoClicado.Image = My.Resources.novatabela16x16
            LblNoClicado.Text = ""
                                                                                End Sub))
        End Try

        Return MostrarResultado
    End Function
    ''' <summary>
    ''' A failure to connect or list is logged and shown in a popup, and False is returned.
    ''' LblNoClicado is not reset by this function.
    ''' </summary>
    Private Function MostrarTabelasPostgres() As Boolean
        Dim MostrarResultado As Boolean = False
        Dim mensagem As String = ""
        Try
            ' Filtering on table_catalog keeps only tables of the database in
            ' FuncoesSQL.BancoConexao, and the two system schemas are excluded by name.
            Dim CON As New NpgsqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            Dim CMD As New NpgsqlCommand("SELECT table_schema, table_name FROM information_schema.tables WHERE table_catalog = @catalogo AND table_schema NOT IN ('pg_catalog', 'information_schema') ORDER BY table_name", CON)
            CMD.Parameters.AddWithValue("@catalogo", FuncoesSQL.BancoConexao)
            CON.Open()

            TvTabelas.Invoke(New Action(Sub()
                                            Dim strDeclarationSnippets As String = ""
                                            TvTabelas.Nodes.Clear()
                                            Dim NoTabelas As TreeNode = TvTabelas.Nodes.Add("Tabelas", "Tabelas", 1, 1)
                                            Using reader As NpgsqlDataReader = CMD.ExecuteReader()
                                                While reader.Read()
                                                    Dim tablename As String = reader("table_name").ToString
                                                    ' Tag is the schema and name joined by a dot, for
                                                    ' example public.clientes.
                                                    NoTabelas.Nodes.Add("Table_" & tablename, tablename, 2, 2).Tag = reader("table_schema").ToString & "." & tablename
                                                    strDeclarationSnippets += tablename & ","
                                                End While
                                            End Using
                                            CON.Close()
                                            If strDeclarationSnippets <> "" Then declarationSnippets = strDeclarationSnippets.TrimEnd(","c).Split(","c)
                                            NoTabelas.Expand()
                                            TvTabelas.SelectedNode = NoTabelas
                                            MostrarResultado = True
                                        End Sub))
        Catch ex As Exception
            ' MostrarResultado keeps its initial False here, so the caller receives False.
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try

        Return MostrarResultado
    End Function
    ''' <summary>
    ''' For Access, the table list comes from the OLE DB schema rather than a query. The Finally
    ''' block resets the label, as in MostrarTabelasSQL.
    ''' </summary>
    Private Function MostrarTabelasAccess() As Boolean
        Dim MostrarResultado As Boolean = False
        Dim mensagem As String = ""
        Try
            Dim conn2 As OleDbConnection
            conn2 = New OleDbConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            conn2.Open()
            ' The restriction array follows the Tables schema order of catalog, schema, name and
            ' type. Only the type is set, so only rows of type TABLE are returned, leaving out
            ' views and system tables. The connection closes before Invoke, so the form's thread
            ' only walks the in-memory DataTable.
            Dim TabelasAccess As DataTable = conn2.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            conn2.Close()

            TvTabelas.Invoke(New Action(Sub()
                                            Dim strDeclarationSnippets As String = ""
                                            TvTabelas.Nodes.Clear()
                                            Dim NoTabelas As TreeNode = TvTabelas.Nodes.Add("Tabelas", "Tabelas", 1, 1)
                                            For Each Linha As DataRow In TabelasAccess.Rows
                                                Dim tablename As String = Linha("TABLE_NAME").ToString
                                                ' Tag wraps the bare name in brackets, for example
                                                ' [Clientes], with no schema part.
                                                NoTabelas.Nodes.Add("Table_" & tablename, tablename, 2, 2).Tag = "[" & tablename & "]"
                                                strDeclarationSnippets += tablename & ","
                                            Next
                                            ' An empty file list leaves the previous
                                            ' declarationSnippets unchanged.
                                            If strDeclarationSnippets <> "" Then declarationSnippets = strDeclarationSnippets.TrimEnd(","c).Split(","c)
                                            NoTabelas.Expand()
                                            TvTabelas.SelectedNode = NoTabelas
                                            MostrarResultado = True
                                        End Sub))
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MostrarResultado = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao,
                                                      "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message,
                            "erro64x64")
        Finally
            If StatusStrip1.IsHandleCreated Then StatusStrip1.Invoke(New Action(Sub()
            LblNoClicado.Image = My.Resources.novatabela16x16
            LblNoClicado.Text = ""
                                                                                End Sub))
        End Try

        Return MostrarResultado
    End Function
End Class
