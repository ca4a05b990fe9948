' Builds the device tree from the grupos and equipamentos tables and turns clicks on tree items,
' panel buttons and tab menus into tabs on FrmTelaInicial.ControleTab. Those tabs hold cloud-drive
' panels, embedded forms, web pages and remote desktop sessions. Buttons and menu items carry
' their target in Tag as "tipo#id", sometimes behind a five-character action code such as "10005".
' Each handler splits that string with InStr and Mid before calling ConectarDispositivo,
' ConectarCloud or an edit form. The RDP field and the screen working-area fields are shared
' module state, refreshed by the connect routines before each new session is sized.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Option Compare Text makes =, &lt;&gt;, InStr and Like ignore case everywhere in this module, so
''' "SYBEVAN" = "sybevan" is True. .NET methods such as String.Contains, IndexOf and StartsWith are not
''' affected and stay case-sensitive. That is why checks built on them call ToUpper or ToLower
''' first.
''' </summary>
Module dispositivos

    Private WithEvents PButton As PainelButton
    Private rs As New Resizer
    ''' <summary>
    ''' Primary screen working area in pixels. ConectarDispositivo, ChamaConexao and
    ''' AbrirConexaoGrupoEditorSQL re-read all three before use, so a resolution change after
    ''' start-up is picked up. The remote desktop size is clamped to AlturaArea and LarguraArea when
    ''' a device stores a larger height or width.
    ''' </summary>
    Private curScreen As Screen = Screen.PrimaryScreen
    Private AlturaArea As Integer = curScreen.WorkingArea.Height
    Private LarguraArea As Integer = curScreen.WorkingArea.Width

    ''' <summary>
    ''' Returns the number of groups not marked deleted. ListarGrupos uses it as the progress bar
    ''' maximum and calls PerformStep once per group. On any database error it logs and returns 0,
    ''' which leaves the bar with a zero range.
    ''' </summary>
    Function TotalGrupo() As Integer
        Dim nGrupos As Integer = 0
        Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim sSQL As String = ""
        Try
            nConexao.Open()
            sSQL = "SELECT COUNT(grupos.id) as total FROM grupos WHERE D_E_L_E_T_='N'"
            Dim cmdgrupos As New OleDb.OleDbCommand(sSQL, nConexao)
            Dim drgrupos As OleDbDataReader = cmdgrupos.ExecuteReader
            ' COUNT yields a single row. Exit Try leaves as soon as that row is read and control
            ' passes to Finally, which closes the connection, so the three cleanup lines below run
            ' only when no row comes back.
            While drgrupos.Read
                ' The count arrives as text through ToString and is converted back to Integer on
                ' assignment; with no groups it is 0.
                nGrupos = drgrupos("Total").ToString
                Exit Try
            End While
            cmdgrupos = Nothing
            drgrupos.Close()
            nConexao.Close()
        Catch ex As Exception
            Logerrors(ex)
            nGrupos = 0
        Finally
            nConexao.Close()
        End Try
        Return nGrupos
    End Function

    ''' <summary>
    ''' Clears Arvore and rebuilds it from every non-deleted group, adding each group's items
    ''' beneath it and advancing the status-bar progress bar once per group. When Acao is anything
    ''' other than "novo", the open tab of each rebuilt connection group is also closed through
    ''' RemoverTab. The tree ends fully collapsed, with focus on Arvore, and the wait cursor is
    ''' reset on every path.
    ''' </summary>
    Public Sub ListarGrupos(ByVal Arvore As TreeView, ByVal ControleTab As TabControl, Optional ByVal Acao As String = "novo", Optional ByVal GrupoTag As String = "", Optional ByVal lExpandir As Boolean = True, Optional ByVal PosicaoAtual As Integer = 0, Optional ByVal Nivel As Integer = 1)
        Dim nConexao As OleDb.OleDbConnection, sSQL As String
        Dim nIndice As Integer
        Dim NodeItem As TreeNode

        FrmTelaInicial.Cursor = Cursors.WaitCursor
        FrmTelaInicial.UseWaitCursor = True
        ConsultarConfiguracoes()

        FrmTelaInicial.ToolStripProgressBar1.Minimum = 0
        ' The maximum is the group count, and PerformStep runs once for each group row read below,
        ' so bar progress follows the number of groups added so far.
        FrmTelaInicial.ToolStripProgressBar1.Maximum = TotalGrupo()

        ' The text after the last '#' is taken: LastIndexOf is zero-based and Mid one-based, hence
        ' the +2. For "CONEXOES#12", LastIndexOf gives 8 and Mid starts at 10, giving "12". IIf
        ' evaluates both branches, so Mid also runs on an empty GrupoTag; LastIndexOf then returns
        ' -1, Mid starts at 1 and yields "", and IIf picks 0. This line is outside the Try, so a
        ' tag ending in non-digits throws to the caller.
        Dim GPreviusPrincipal As Integer = IIf(GrupoTag = "", 0, Mid(GrupoTag, GrupoTag.LastIndexOf("#") + 2, 1000))

        nConexao = New OleDb.OleDbConnection(CONNECTION_STRING)
        sSQL = ""
        Try
            ' The bar is shown and reset to 0 before the tree is emptied, so a repeated call
            ' starts the progress from zero.
            FrmTelaInicial.ToolStripProgressBar1.Visible = True
            FrmTelaInicial.ToolStripProgressBar1.Value = 0

            ' The tree is emptied before any query runs; if the connection then fails, the user is
            ' left with an empty tree and the error popup from the Catch.
            Arvore.Nodes.Clear()
            Arvore.Refresh()

            nConexao.Open()
            'Listando grupos principais
            sSQL = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' order by grupoprincipal, titulo"
            ' Rows come ordered by grupoprincipal, then title, so groups with smaller parent
            ' values are read first. A child is attached under a root found by BuscarIndiceGrupo,
            ' which falls back to index 0 when no root carries the wanted id yet.
            Dim cmdgrupos As New OleDb.OleDbCommand(sSQL, nConexao)
            Dim drgrupos As OleDbDataReader = cmdgrupos.ExecuteReader
            nIndice = 0
            While drgrupos.Read
                Dim nID As String = drgrupos("id").ToString
                Dim nGrupoPrincipal As Integer
                ' A NULL parent counts as 0, which marks a top-level group. IIf evaluates both
                ' branches, and reading the DBNull value is harmless because the condition then
                ' selects 0.
                nGrupoPrincipal = IIf(IsDBNull(drgrupos("grupoprincipal")) = True, 0, drgrupos("grupoprincipal"))

                Dim cTipo As String = drgrupos("tipo").ToString
                Dim cTitulo As String = drgrupos("titulo").ToString
                Dim cDescricao As String = drgrupos("titulo").ToString
                NodeItem = New TreeNode
                ' Cloud-drive, SQL-editor and web-disk groups get their own icon and a Tag of the
                ' upper-cased type plus id; for example tipo "webdisk" with id 4 gives
                ' "WEBDISK#4". Any other type is treated as an ordinary connection group in the
                ' Else branch.
                If cTipo.ToLower = "clouddriveapp" Then
                    NodeItem.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "cloud")
                    NodeItem.SelectedImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "cloud")
                    NodeItem.Tag = (cTipo.ToUpper & "#" & nID)
                    GrupoTag = cTipo.ToUpper & "#" & nID
                    ' Special groups show tooltip text 10001 from the language file, while
                    ' ordinary groups below show their id and the right-click hint instead.
                    NodeItem.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10001")
                ElseIf cTipo.ToLower = "editorsql" Then
                    NodeItem.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "editorsql")
                    NodeItem.SelectedImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "editorsql")
                    NodeItem.Tag = (cTipo.ToUpper & "#" & nID)
                    GrupoTag = cTipo.ToUpper & "#" & nID
                    NodeItem.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10001")
                ElseIf cTipo.ToLower = "webdisk" Then
                    NodeItem.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "cloudserver")
                    NodeItem.SelectedImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "cloudserver")
                    NodeItem.Tag = (cTipo.ToUpper & "#" & nID)
                    GrupoTag = cTipo.ToUpper & "#" & nID
                    NodeItem.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10001")
                Else
                    Dim imagem As Integer = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "grupo")
                    NodeItem.ImageIndex = imagem
                    NodeItem.SelectedImageIndex = imagem
                    ' Ordinary groups are tagged by position: a group with a parent becomes
                    ' "SUBCONEXOES#id" and a root becomes "CONEXOES#id". BuscarIndiceGrupo reads
                    ' only the number after the last '#', so both forms work there.
                    If nGrupoPrincipal > 0 Then
                        NodeItem.Tag = ("SUBCONEXOES" & "#" & nID)
                        GrupoTag = "SUBCONEXOES" & "#" & nID
                    Else
                        NodeItem.Tag = ("CONEXOES" & "#" & nID)
                        GrupoTag = "CONEXOES" & "#" & nID
                    End If
                    ' Chr(13) & Chr(10) is a CRLF, so the tooltip shows the id on one line and the
                    ' right-click hint on the next, e.g. "#ID12" then the hint.
                    NodeItem.ToolTipText = ("#ID" & nID & Chr(13) & Chr(10) & _BotaoDireitoDetalhes)
                End If
                NodeItem.Text = cTitulo

                ' DoEvents lets the progress bar and tree repaint while this loop holds the UI
                ' thread; the 10 ms sleep per group adds a fixed delay, so 40 groups add at least
                ' 0.4 seconds.
                FrmTelaInicial.ToolStripProgressBar1.PerformStep()
                Application.DoEvents()
                Threading.Thread.Sleep(10)

                ' On a refresh, the open tab whose Tag equals the rebuilt GrupoTag is closed,
                ' ignoring case; cloud-drive and SQL-editor groups keep their tabs. GrupoTag is
                ' ByVal, so overwriting it on every row does not reach the caller.
                If Acao.ToLower <> "novo" Then
                    If cTipo.ToLower.Contains("clouddriveapp") = False And cTipo.ToLower.Contains("editorsql") = False Then
                        RemoverTab(ControleTab, GrupoTag)
                    End If
                End If
                ' Only one level of nesting is built: a subgroup is always added directly under a
                ' root node of Arvore, never under another subgroup node.
                If nGrupoPrincipal > 0 Then
                    Dim nIndex As Integer = BuscarIndiceGrupo(Arvore, nGrupoPrincipal)
                    Arvore.Nodes(nIndex).Nodes.Add(NodeItem)
                    Arvore.Refresh()
                Else
                    Arvore.Nodes.Add(NodeItem)
                End If
                ' Items are read from equipamentos for every group type except clouddriveapp, on
                ' the same connection that the group reader is still reading from.
                If cTipo.ToLower.Contains("clouddriveapp") = False Then
                    'Listando todos os itens do grupo pesquisado
                    ListaItensGrupos(NodeItem, nID, nConexao, nGrupoPrincipal)
                End If
                NodeItem.Collapse()
                nIndice += 1
            End While

            ' CollapseAll after the loop leaves every node closed, whatever the per-node Collapse
            ' calls did during the build.
            drgrupos.Close()
            Arvore.Refresh()
            Arvore.CollapseAll()
            nConexao.Close()
            ' ControleTab gets focus first and Arvore right after, so the tree ends up with the
            ' keyboard focus.
            ControleTab.Focus()
            Arvore.Focus()

            FrmTelaInicial.Cursor = Cursors.Default
            FrmTelaInicial.UseWaitCursor = False
            FrmTelaInicial.ToolStripProgressBar1.Visible = False
        Catch ex As Exception
            Logerrors(ex)
            FrmTelaInicial.Cursor = Cursors.Default
            FrmTelaInicial.UseWaitCursor = False
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        Finally
            ' Finally resets the cursor on the success path and the error path alike and releases
            ' the last node reference.
            FrmTelaInicial.Cursor = Cursors.Default
            FrmTelaInicial.UseWaitCursor = False
            NodeItem = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Finds, among Arvore's root nodes, the index of the top-level group for a parent id.
    ''' BuscarGrupoPrincipal maps the id first, then each root Tag is cut after its last '#' and
    ''' compared as a number, e.g. "CONEXOES#7" yields 7. Returns 0 when no root matches, so the
    ''' caller then adds under the first root. Every root Tag must end in '#' plus digits, or the
    ''' Integer conversion throws.
    ''' </summary>
    Function BuscarIndiceGrupo(ByVal NodeArvore As TreeView, ByVal GrupoPrincipal As Integer) As Integer
        Dim nIndex As Integer = 0
        'Buscando grupo principal do grupo encontrado
        GrupoPrincipal = BuscarGrupoPrincipal(GrupoPrincipal)

        For Each Treeassoc As TreeNode In NodeArvore.Nodes
            Dim nTag As Integer = Mid(Treeassoc.Tag, Treeassoc.Tag.LastIndexOf("#") + 2, 1000)
            If nTag = GrupoPrincipal Then
                nIndex = Treeassoc.Index
                Exit For
            End If
        Next
        Return nIndex
    End Function

    ''' <summary>
    ''' Adds one child node per non-deleted equipamentos row of group ID, ordered by title, to the
    ''' given group node, reusing the caller's open connection. Node Tags are "tipo#id" with the
    ''' type kept as stored, the format ConectarDispositivo and the panel buttons expect. Printers
    ''' get an online or offline icon and tooltip state.
    ''' </summary>
    Private Sub ListaItensGrupos(ByVal Arvore As TreeNode, ByVal ID As Integer, ByVal Conexao As OleDb.OleDbConnection, Optional ByVal GrupoPrincipal As Integer = 0)
        Dim sSQL As String
        Dim cComplemento As String = ""
        sSQL = ""

        ' ID is an Integer parameter, so only a number is concatenated into the SQL text.
        sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND grupo = " & ID & " ORDER BY grupo ASC,titulo ASC"
        Dim cmdequipamentos As New OleDb.OleDbCommand(sSQL, Conexao)
        Dim drequipamentos As OleDbDataReader = cmdequipamentos.ExecuteReader
        ' One node is added per row; a group with no rows keeps an empty node.
        While drequipamentos.Read
            Dim cID As String = drequipamentos("ID").ToString
            Dim cNome As String = drequipamentos("Titulo").ToString
            Dim cTipo As String = drequipamentos("tipo").ToString
            Dim cLocalizacao As String = drequipamentos("localizacao").ToString
            Dim cDescricao As String = drequipamentos("descricao").ToString
            Dim cImagem As String = drequipamentos("imagem").ToString
            ' The stored image name selects the 24x24 icon through CodigoImagem; printer types
            ' override it below.
            Dim nImagem As Integer = CodigoImagem(FrmTelaInicial.ListaImagens24x24, cImagem.ToLower)
            Dim cEndereco As String = drequipamentos("endereco").ToString

            ' A type counts as a printer when it equals "impressoras" or merely contains
            ' "impress". The ping runs only when VerificarOnline is set, otherwise every printer
            ' is shown offline without a check. Each ping runs on the UI thread while the tree is
            ' built.
            If cTipo.ToLower = "impressoras" Or cTipo.ToLower.Contains("impress") Then
                'Funcao de Ping para testar IP da Impressora
                If VerificarOnline = True Then
                    If PingOnline(cEndereco, 0) = True Then
                        ' impressora1 is the icon for a printer that answered the ping and
                        ' impressora2 for one that did not.
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora1")
                        cComplemento = " Online "
                    Else
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora2")
                        cComplemento = " Offline "
                    End If
                Else
                    nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora2")
                    cComplemento = " Offline "
                End If
            ElseIf cTipo.ToLower.Contains("computador") Then
                nImagem = nImagem
                cComplemento = ""
            Else
                nImagem = nImagem
            End If
            Dim NodeItem As New TreeNode
            NodeItem.ImageIndex = nImagem
            NodeItem.SelectedImageIndex = nImagem
            NodeItem.Text = cNome
            ' The type is kept with its stored case, e.g. "computadores#15", unlike the
            ' upper-cased group Tags.
            NodeItem.Tag = (cTipo & "#" & cID)
            ' The tooltip lists the server address with the online state, then location and
            ' description lines only when they are non-empty. For address "srv01", no location and
            ' description "Lab", it reads text 10001, a blank line, the server label ": srv01
            ' Online ", the description label ": Lab", a blank line and the right-click hint.
            NodeItem.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10001") & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _Servidor & ": " & cEndereco & cComplemento & Chr(13) & Chr(10) & IIf(cLocalizacao = "", "", _Localizacao & ": " & cLocalizacao & Chr(13) & Chr(10)) & IIf(cDescricao = "", "", _Descricao & ": " & cDescricao & Chr(13) & Chr(10)) & Chr(13) & Chr(10) & _BotaoDireitoDetalhes
            Arvore.Nodes.Add(NodeItem)
        End While
        ' Only the reader is closed here; the connection belongs to ListarGrupos, which closes it
        ' after all groups.
        drequipamentos.Close()
    End Sub

    ''' <summary>
    ''' Adds every non-deleted webdisk row, ordered by title, as a child of the given node with Tag
    ''' "webdisk#id". The query has no group condition, so ID and GrupoPrincipal do not narrow the
    ''' list. The domain column is shown as the server and the directory as the location, and
    ''' ConectarDispositivo recognises these nodes by the "webdisk" in their Tag.
    ''' </summary>
    Private Sub ListaItensWebdisk(ByVal Arvore As TreeNode, ByVal ID As Integer, ByVal Conexao As OleDb.OleDbConnection, Optional ByVal GrupoPrincipal As Integer = 0)
        Dim sSQL As String
        Dim cComplemento As String = ""
        sSQL = ""

        sSQL = "SELECT * FROM webdisk WHERE D_E_L_E_T_='N' ORDER BY titulo ASC"
        Dim cmdequipamentos As New OleDb.OleDbCommand(sSQL, Conexao)
        Dim drequipamentos As OleDbDataReader = cmdequipamentos.ExecuteReader
        While drequipamentos.Read
            Dim cID As String = drequipamentos("ID").ToString
            Dim cNome As String = drequipamentos("Titulo").ToString
            Dim cTipo As String = "webdisk"
            Dim cEndereco As String = drequipamentos("dominio").ToString
            Dim cLocalizacao As String = drequipamentos("diretorio").ToString
            Dim cImagem As String = "cloudserver"
            Dim nImagem As Integer = CodigoImagem(FrmTelaInicial.ListaImagens24x24, cImagem.ToLower)

            Dim NodeItem As New TreeNode
            NodeItem.ImageIndex = nImagem
            NodeItem.SelectedImageIndex = nImagem
            NodeItem.Text = cNome
            NodeItem.Tag = (cTipo & "#" & cID)
            NodeItem.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10001") & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _Servidor & ": " & cEndereco & Chr(13) & Chr(10) & IIf(cLocalizacao = "", "", _Localizacao & ": " & cLocalizacao & Chr(13) & Chr(10)) & Chr(13) & Chr(10) & _BotaoDireitoDetalhes
            Arvore.Nodes.Add(NodeItem)
        End While
        ' The reader is closed but the caller's connection stays open.
        drequipamentos.Close()
    End Sub

    ''' <summary>
    ''' Returns the position of the first key in the 64x64 image list that contains MinhaImagem,
    ''' ignoring case, or 0 when none does; e.g. "server" matches a key "fileserver64". An empty
    ''' MinhaImagem matches the first key, which also gives 0. No return type is declared, so the
    ''' Integer comes back as Object.
    ''' </summary>
    Public Function ImagemBotao(ByVal MinhaImagem As String)
        Dim nImagem As Object = 0
        Dim nCount As Integer = 0
        ' Keys are read in the list's own order, so the counter equals the image index of the
        ' matched key.
        For Each Key As String In FrmTelaInicial.ListaImagens64x64.Images.Keys
            If Key.ToLower.Contains(MinhaImagem.ToLower) Then
                nImagem = nCount
                Exit For
            End If
            nCount += 1
        Next
        Return nImagem
    End Function

    ''' <summary>
    ''' Closes the first tab whose Tag equals TAGID ignoring case and hides PainelConexoes once no
    ''' tabs remain. Every tab checked before the match must have a Tag, because ToUpper is called
    ''' on it. Removing inside the loop works because Exit For follows at once, so the shifted
    ''' indexes are never read.
    ''' </summary>
    Public Sub RemoverTab(ByVal Controle As TabControl, ByVal TAGID As String)
        For i As Integer = 0 To Controle.TabPages.Count - 1
            Dim TagAba As String = Controle.TabPages(i).Tag
            ' Both sides are upper-cased, so "conexoes#3" matches "CONEXOES#3".
            If TagAba.ToUpper = TAGID.ToUpper Then
                Controle.TabPages.RemoveAt(i)
                Exit For
            End If
        Next
        ' This check runs even when nothing was removed, so a call on an empty TabControl also
        ' hides the connection panel.
        If Controle.TabCount = 0 Then
            FrmTelaInicial.PainelConexoes.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the cloud-drive tab for a group. An existing tab with the same title, compared
    ''' ignoring case, is just selected; otherwise a new tab is built with one PainelButton per
    ''' enabled cloud flag and one per device of the group.
    ''' </summary>
    Public Sub AbrirConexaoGrupo(ByVal TAGID As String, ByVal TituloAba As String, ByVal Combo As ComboBox, ByVal ControleTab As TabControl)
        'Verificando se aba está aberta, caso esteja só apresentá-la.
        FrmTelaInicial.PainelConexoes.Visible = True
        ' Open tabs are matched on their visible text, not their Tag, and ToLower on both sides
        ' makes the test ignore case; two groups with the same title therefore share one tab.
        FrmTelaInicial.ControleTab.Visible = True
        Dim AbaAberta As Boolean = False
        For Each Painel As Control In ControleTab.TabPages
            If Painel.Text.ToLower = TituloAba.ToLower Then
                ControleTab.SelectedTab = Painel
                AbaAberta = True
                Exit For
            End If
        Next
        If AbaAberta = False Then
            ' A new group tab clears whatever the properties panel was showing and hides it until
            ' a device is picked.
            FrmTelaInicial.PainelPropriedades.Controls.Clear()
            FrmTelaInicial.Propriedades.Visible = False
            ' The group id is the text after the last '#' of TAGID, e.g. "CLOUDDRIVEAPP#3" gives
            ' "3". It names the table panel and later goes through CInt for the device query, so
            ' it must be numeric.
            Dim GrupoSelecionado As String = Mid(TAGID, TAGID.LastIndexOf("#") + 2, 1000)
            FrmTelaInicial.lblGrupoSelecionado.Text = TAGID
            If IsNothing(GrupoSelecionado) Then
                Exit Sub
            End If
            Dim nAba As New TabPage
            With nAba
                ' Name and Tag both hold TAGID, so RemoverTab with the same TAGID can close this
                ' tab later.
                .Name = TAGID
                .Text = TituloAba
                .Padding = New Padding(2, 2, 0, 2)
                .BackColor = Color.FromArgb(240, 240, 240)
                .ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "cloud")
                .Tag = TAGID
            End With
            rs.FindAllControls(nAba)
            ControleTab.Controls.Add(nAba)

            ControleTab.SelectedTab = nAba
            'Criando tabela para listar os itens no painel
            Dim nTable As New TableLayoutPanel
            ' The table starts with no row or column styles and AutoScroll off; scrolling is
            ' switched on only after every button has been added.
            With nTable
                .Name = "TLPanel" & GrupoSelecionado
                .Tag = GrupoSelecionado
                .AutoSize = False
                .AutoScroll = False
                .Controls.Clear()
                .RowStyles.Clear()
                .ColumnStyles.Clear()
                .Dock = DockStyle.Fill
                .AllowDrop = True
                .BackColor = Color.FromArgb(240, 240, 240)
            End With
            ' Clicking or hovering on the empty table hides the rename entry of the main form's
            ' menu.
            AddHandler nTable.Click, AddressOf TLPanelClick
            AddHandler nTable.MouseHover, AddressOf TLPanelMouseHover
            nAba.Controls.Add(nTable)
            Dim lbl1 As New Label
            With lbl1
                .Image = My.Resources.cancelar24x24
                .ImageAlign = ContentAlignment.MiddleLeft
                .Text = "           " & LerArquivoXML(_IdiomaPadrao, "geral", "10035")
                .TextAlign = ContentAlignment.MiddleLeft
                .Height = 30
                .Dock = DockStyle.Top
            End With
            ' The notice label, docked at the top of the tab, appears only when all six cloud
            ' flags loaded by ValidarLicencaCloud are off.
            If lCloudSYBEVAN = False Then
                If lCloudAmazon = False Then
                    If lCloudDropbox = False Then
                        If lCloudGoogle = False Then
                            If lCloudMega = False Then
                                If lCloudOneDrive = False Then
                                    nAba.Controls.Add(lbl1)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            'Criando botao para SYBEVAN Cloud Drive
            If lCloudSYBEVAN Then
                Dim BotaoSYBEVANAppCloud As New PainelButton
                With BotaoSYBEVANAppCloud
                    .Name = "BtnAppCloudDrive"
                    .AllowDrop = True
                    .Visible = True
                    ' The button Tag has nothing before "#", so BotaoClick and BotaoLinkClicked
                    ' see an empty id and the type "sybevan".
                    .Button1.Tag = "#sybevan"
                    .BotaoTexto = "SYBEVAN Cloud Drive"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "SYBEVAN Cloud Drive"
                    .LinkLabel1.Tag = "#sybevan"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "cloud")
                    .Enabled = lCloudSYBEVAN
                End With
                ' EhFavoritoCloud receives the button Tag; a provider it reports as a favourite
                ' loses its favourites button, while the others keep it.
                If EhFavoritoCloud(BotaoSYBEVANAppCloud.Button1.Tag) = True Then
                    BotaoSYBEVANAppCloud.BtnFavoritos.Visible = False
                End If
                ' MouseDown fires before MouseClick, so BotaoMouseDown records the Tag on
                ' lblBotaoClicado before BotaoClick runs.
                AddHandler BotaoSYBEVANAppCloud.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoSYBEVANAppCloud.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoSYBEVANAppCloud.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoSYBEVANAppCloud.MouseHover, AddressOf TLPanelMouseHover
                ' Each provider has a fixed cell in row 1: SYBEVAN 0, Dropbox 1, Google 2, OneDrive 3,
                ' Amazon 4, Mega 5. A new provider needs a column of its own.
                nTable.Controls.Add(BotaoSYBEVANAppCloud, 0, 1)
            End If
            'Criando botao para Dropbox
            If lCloudDropbox Then
                Dim BotaoDropBox As New PainelButton
                With BotaoDropBox
                    .Name = "BtnDropbox"
                    .AllowDrop = True
                    .Visible = True
                    .Button1.Tag = "#dropbox"
                    .BotaoTexto = "Dropbox"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "Dropbox"
                    .LinkLabel1.Tag = "#dropbox"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "dropbox")
                    .Enabled = lCloudDropbox
                End With
                If EhFavoritoCloud(BotaoDropBox.Button1.Tag) = True Then
                    BotaoDropBox.BtnFavoritos.Visible = False
                End If
                AddHandler BotaoDropBox.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoDropBox.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoDropBox.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoDropBox.MouseHover, AddressOf TLPanelMouseHover
                nTable.Controls.Add(BotaoDropBox, 1, 1)
            End If
            'Criando botao para Google Drive
            If lCloudGoogle Then
                Dim BotaoGoogleDrive As New PainelButton
                With BotaoGoogleDrive
                    .Name = "BtnGoogleDrive"
                    .AllowDrop = True
                    .Visible = True
                    .Button1.Tag = "#googledrive"
                    .BotaoTexto = "Google Drive"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "Google Drive"
                    .LinkLabel1.Tag = "#googledrive"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "google")
                    .Enabled = lCloudGoogle
                End With
                If EhFavoritoCloud(BotaoGoogleDrive.Button1.Tag) = True Then
                    BotaoGoogleDrive.BtnFavoritos.Visible = False
                End If
                AddHandler BotaoGoogleDrive.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoGoogleDrive.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoGoogleDrive.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoGoogleDrive.MouseHover, AddressOf TLPanelMouseHover
                nTable.Controls.Add(BotaoGoogleDrive, 2, 1)
            End If
            'Criando botao para OneDrive
            If lCloudOneDrive Then
                Dim BotaoOnedrive As New PainelButton
                With BotaoOnedrive
                    .Name = "BtnOnedrive"
                    .AllowDrop = True
                    .Visible = True
                    .Button1.Tag = "#onedrive"
                    .BotaoTexto = "OneDrive"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "OneDrive"
                    .LinkLabel1.Tag = "#onedrive"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "onedrive")
                    .Enabled = lCloudOneDrive
                End With
                If EhFavoritoCloud(BotaoOnedrive.Button1.Tag) = True Then
                    BotaoOnedrive.BtnFavoritos.Visible = False
                End If
                AddHandler BotaoOnedrive.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoOnedrive.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoOnedrive.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoOnedrive.MouseHover, AddressOf TLPanelMouseHover
                nTable.Controls.Add(BotaoOnedrive, 3, 1)
            End If
            'Criando botao para Amazon Drive
            If lCloudAmazon Then
                Dim BotaoAmazonDrive As New PainelButton
                With BotaoAmazonDrive
                    .Name = "BtnAmazon"
                    .AllowDrop = True
                    .Visible = True
                    .Button1.Tag = "#amazon"
                    .BotaoTexto = "Amazon Drive"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "Amazon Drive"
                    .LinkLabel1.Tag = "#amazon"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "amazon")
                    .Enabled = lCloudAmazon
                End With
                If EhFavoritoCloud(BotaoAmazonDrive.Button1.Tag) = True Then
                    BotaoAmazonDrive.BtnFavoritos.Visible = False
                End If
                AddHandler BotaoAmazonDrive.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoAmazonDrive.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoAmazonDrive.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoAmazonDrive.MouseHover, AddressOf TLPanelMouseHover
                nTable.Controls.Add(BotaoAmazonDrive, 4, 1)
            End If
            'Criando botao para Mega Cloud
            If lCloudMega Then
                Dim BotaoMEGA As New PainelButton
                With BotaoMEGA
                    .Name = "BtnMega"
                    .AllowDrop = True
                    .Visible = True
                    .Button1.Tag = "#mega"
                    .BotaoTexto = "Mega Upload"
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    .LinkLabel1.Text = "Mega Upload"
                    .LinkLabel1.Tag = "#mega"
                    .Button1.ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "mega")
                    .Enabled = lCloudMega
                    ' Mega sets BtnFavoritos visible explicitly before the favourite check; the
                    ' check below can still hide it.
                    .BtnFavoritos.Visible = True
                End With
                If EhFavoritoCloud(BotaoMEGA.Button1.Tag) = True Then
                    BotaoMEGA.BtnFavoritos.Visible = False
                End If
                AddHandler BotaoMEGA.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoMEGA.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoMEGA.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoMEGA.MouseHover, AddressOf TLPanelMouseHover
                nTable.Controls.Add(BotaoMEGA, 5, 1)
            End If
            'Criando botoes para os dispositivos do grupo; a Tag "tipo#id" é a do item na árvore
            Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
            nConexao.Open()
            ' The device query is parameterised. CInt(GrupoSelecionado) throws for a non-numeric
            ' group id, and nothing in this method catches it.
            Dim cmdequipamentos As New OleDb.OleDbCommand("SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND grupo = ? ORDER BY titulo ASC", nConexao)
            cmdequipamentos.Parameters.AddWithValue("?", CInt(GrupoSelecionado))
            Dim drequipamentos As OleDbDataReader = cmdequipamentos.ExecuteReader
            While drequipamentos.Read
                Dim BotaoDispositivo As New PainelButton
                With BotaoDispositivo
                    ' The button Tag repeats the tree node format "tipo#id", e.g.
                    ' "computadores#15", and the link label gets the same Tag, so both click paths
                    ' decode it alike.
                    .Button1.Tag = drequipamentos("tipo").ToString & "#" & drequipamentos("ID").ToString
                    .BotaoTexto = drequipamentos("Titulo").ToString
                    .BackColor = Color.FromArgb(240, 240, 240)
                    .ContextMenuStrip = FrmTelaInicial.MenuBotoes
                    .BotaoBackColor = Color.White
                    .BotaoForeColor = Color.SteelBlue
                    .Height = 128
                    .Width = 128
                    .Button1.ImageList = FrmTelaInicial.ListaImagens64x64
                    .Button1.ImageAlign = ContentAlignment.TopCenter
                    ' The icon comes from ImagemBotao's substring match in the 64x64 list, and is
                    ' 0 when nothing matches.
                    .Button1.ImageIndex = ImagemBotao(drequipamentos("imagem").ToString)
                    .LinkLabel1.Text = .BotaoTexto
                    .LinkLabel1.Tag = .Button1.Tag
                    ' The favourites icon of the panel button saves cloud favourites only.
                    .BtnFavoritos.Visible = False
                End With
                ' BotaoClick reads the mouse button: MouseClick hands it the MouseEventArgs, which Mono's
                ' Click (EventArgs.Empty) does not.
                AddHandler BotaoDispositivo.Button1.MouseClick, AddressOf BotaoClick
                AddHandler BotaoDispositivo.Button1.MouseDown, AddressOf BotaoMouseDown
                AddHandler BotaoDispositivo.LinkLabel1.LinkClicked, AddressOf BotaoLinkClicked
                AddHandler BotaoDispositivo.MouseHover, AddressOf TLPanelMouseHover
                ' No cell is given, so the table itself lays out the device buttons, after the
                ' provider buttons placed in row 1.
                nTable.Controls.Add(BotaoDispositivo)
            End While
            drequipamentos.Close()
            nConexao.Close()

            ' Scrolling is enabled only now that every control is in the table.
            nTable.AutoScroll = True
        End If
    End Sub

    ''' <summary>
    ''' Clicking the empty panel area hides the rename entry of the main form's menu, the same as
    ''' hovering over it.
    ''' </summary>
    Private Sub TLPanelClick(ByVal sender As Object, ByVal e As EventArgs)
        FrmTelaInicial.RenomearToolStripMenuItem.Visible = False
    End Sub
    Private Sub TLPanelMouseHover(ByVal sender As Object, ByVal e As EventArgs)
        FrmTelaInicial.RenomearToolStripMenuItem.Visible = False
    End Sub
    Private Sub BotaoMouseHover(ByVal sender As Object, ByVal e As EventArgs)
        FrmTelaInicial.RenomearToolStripMenuItem.Visible = False
    End Sub
    ''' <summary>
    ''' Handles link clicks on provider and device buttons. The Tag is split at the first '#': the
    ''' part before goes into sIdItem and the part after into sTipoDispositivo. So "computadores#15"
    ''' gives "computadores" and "15", while "#mega" gives "" and "mega". Cloud names go to
    ''' ConectarCloud with the link text as title; anything else goes to ConectarDispositivo with
    ''' the part after '#' as the id.
    ''' </summary>
    Private Sub BotaoLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        ' sender is cast to LinkLabel, so this handler only fits the LinkClicked event of a
        ' LinkLabel.
        Dim obj As LinkLabel = sender
        Dim cTag As String = obj.Tag
        Dim cTitulo As String = obj.Text
        Dim nflag As Boolean = False
        Dim sIdItem As String
        Dim sTitulo As String
        Dim sTipoDispositivo As String
        ' InStr is one-based. With no '#' it returns 0, Mid then gets a length of -1 and throws,
        ' so every Tag reaching here must contain '#'.
        sIdItem = Mid(cTag, 1, InStr(cTag, "#", CompareMethod.Text) - 1)
        sTipoDispositivo = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))

        ' sTitulo rebuilds the original Tag, e.g. "computadores" & "#" & "15", and becomes the
        ' TagBotao of the new tab.
        sTitulo = sIdItem & "#" & sTipoDispositivo
        ' An open tab whose Name equals the Tag is selected instead of opening another one. An RDP
        ' tab from ConectarDispositivo adds "#group" to its Name, so for computers the Tag check
        ' inside ConectarDispositivo decides instead.
        For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
            If opitem.Name = obj.Tag Then
                FrmTelaInicial.ControleTab.SelectedTab = opitem
                nflag = True
                Exit For
            End If
        Next
        If nflag = False Then
            ' ConectarCloud accepts mega, sybevan, appclouddrive and googledrive by name; for any
            ' other name it only shows a message.
            If sTipoDispositivo = "appclouddrive" Or sTipoDispositivo = "sybevan" Or sTipoDispositivo = "mega" Or sTipoDispositivo = "googledrive" Or sTipoDispositivo = "dropbox" Or sTipoDispositivo = "onedrive" Or sTipoDispositivo = "amazon" Then
                ConectarCloud(sTipoDispositivo, cTitulo)
            Else
                ' The arguments are the id first and "tipo#id" second, matching
                ' ConectarDispositivo's IdDispositivo and TagBotao.
                ConectarDispositivo(sTipoDispositivo, sTitulo, False, 0, False, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles MouseClick on panel buttons. Cloud names go to ConectarCloud unless a tab named like
    ''' the Tag is open. For a device, a left click loads its row and fills PainelPropriedades with
    ''' its details and action buttons, each tagged with a five-digit action code plus the device
    ''' Tag. A right click adds an empty tab named after the button. Any exception is dropped by the
    ''' empty Catch, with no log and no message.
    ''' </summary>
    Private Sub BotaoClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            ' sender is cast to Button; a sender of another type throws and ends in the empty
            ' Catch.
            Dim obj As Button = sender
            Dim cTag As String = obj.Tag
            Dim cTitulo As String = obj.Text
            Dim sIdItem As String
            Dim sTitulo As String
            Dim sTipoDispositivo As String
            sIdItem = Mid(cTag, 1, InStr(cTag, "#", CompareMethod.Text) - 1)
            sTipoDispositivo = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
            If sTipoDispositivo = "sybevan" Or sTipoDispositivo = "gcrdrive" Or sTipoDispositivo = "mega" Or sTipoDispositivo = "googledrive" Then
                Dim nflag As Boolean = False
                sTitulo = sIdItem & "#" & sTipoDispositivo
                For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
                    If opitem.Name = obj.Tag Then
                        FrmTelaInicial.ControleTab.SelectedTab = opitem
                        nflag = True
                        Exit For
                    End If
                Next
                If nflag = False Then
                    ConectarCloud(sTipoDispositivo, cTitulo)
                End If
            Else
                ' Buttons other than left and right fall through both branches and do nothing.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
                    Dim sSQL As String = ""
                    nConexao.Open()
                    Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
                    sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = ?"
                    Dim drdispositivos As OleDb.OleDbDataReader
                    Dim cmd As New OleDb.OleDbCommand(sSQL, nConexao)
                    ' The part after '#' is the device id and must be numeric; CInt throws
                    ' otherwise.
                    cmd.Parameters.AddWithValue("?", CInt(sTipoDispositivo))
                    drdispositivos = cmd.ExecuteReader
                    While drdispositivos.Read
                        Dim cCodigo As String = drdispositivos("ID").ToString
                        Dim cTitulo2 As String = drdispositivos("Titulo").ToString
                        Dim cEndereco As String = drdispositivos("endereco").ToString
                        Dim cLocalizacao As String = drdispositivos("localizacao").ToString
                        Dim cDescricao As String = drdispositivos("descricao").ToString
                        Dim cdominio As String = drdispositivos("dominio").ToString
                        Dim cusuario As String = drdispositivos("usuario").ToString
                        Dim cTipo As String = drdispositivos("tipo").ToString
                        Dim nImagem As Integer = 0
                        ' Only the text "1" counts as telnet enabled; NULL and any other value
                        ' give False.
                        Dim lTelnet As Boolean = IIf(drdispositivos("telnet").ToString = "1", True, False)
                        Dim cTelnetPort As String = drdispositivos("portatelnet").ToString
                        Dim cTelnetLine As String = drdispositivos("linhatelnet").ToString

                        ' A non-NULL imagem column picks the 64x64 index through ImagemBotao.
                        If Not IsDBNull(drdispositivos("imagem")) = True Then
                            nImagem = ImagemBotao(drdispositivos("imagem"))
                        End If

                        'Criando Label para Escrever Nome do Dispositivo
                        Dim lblTitulo As New Label
                        With lblTitulo
                            ' The title label shows the clicked button's Text rather than the
                            ' row's title column.
                            .Text = obj.Text
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Dock = DockStyle.Top
                            .Font = New Font("Segoe UI Light", 13, FontStyle.Underline Or FontStyle.Bold)
                            .ForeColor = Color.SteelBlue
                            .Height = 25
                        End With

                        'Criando TextBox para escrever informações sobre o dispositivo
                        Dim txttextos As New TextBox
                        With txttextos
                            ' Every control built here is named with the device id, e.g. "Texto15"
                            ' and "btnConectar15".
                            .Name = "Texto" & cCodigo
                            .Text = _Nome & ": " & cTitulo2 & Chr(13) & Chr(10)
                            .Text += _Servidor & ": " & cEndereco & Chr(13) & Chr(10)
                            .Text += _Localizacao & ": " & cLocalizacao & Chr(13) & Chr(10)
                            .Text += IIf(cdominio = "", "", _Usuario & ": " & cdominio & "\" & cusuario) & Chr(13) & Chr(10)
                            .Text += IIf(cDescricao = "", "", _Descricao & ": " & cDescricao) & Chr(13) & Chr(10)
                            .Multiline = True
                            .Dock = DockStyle.Top
                            .Size = New Size(200, 100)
                            .ReadOnly = True
                            .BorderStyle = BorderStyle.None
                            .BackColor = Color.White
                            .Font = New Font("Segoe UI", 9, FontStyle.Regular)
                            ' The details box keeps the plain device Tag, without an action
                            ' prefix.
                            .Tag = obj.Tag
                        End With
                        'Criando botão para editar dispositivo selecionado
                        Dim btnEditar As New BorderlessFlatButton
                        With btnEditar
                            .Name = "btnEditar" & cCodigo
                            .Text = "       " & _Propriedades
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.computador_alterar
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            ' Action buttons carry their action as a five-character prefix before
                            ' the device Tag, e.g. "10001computadores#15" for edit. Every handler
                            ' cuts the first five characters with Mid(cTag, 6, …), so a new action
                            ' code must also be exactly five characters long.
                            .Tag = "10001" & obj.Tag
                        End With
                        'Criando Botão para Excluir Dispositivo selecionado
                        Dim btnExcluir As New BorderlessFlatButton
                        With btnExcluir
                            .Name = "btnExcluir" & cCodigo
                            .Text = "       " & _Excluir
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.computador_excluir
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10002" & obj.Tag
                        End With
                        'Criando botão para Mover Grupo
                        Dim btnMover As New BorderlessFlatButton
                        With btnMover
                            .Name = "btnMover" & cCodigo
                            .Text = "       " & _MoverGrupo
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.mover16x16
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10009" & obj.Tag
                        End With

                        'Criando botão para Abrir Dispositivo selecionado em Tela Cheia
                        Dim btnTelaCheia As New BorderlessFlatButton
                        With btnTelaCheia
                            .Name = "btnTelaCheia" & cCodigo
                            .Text = "       " & _TelaCheia
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.fullscreen
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10003" & obj.Tag
                        End With
                        'Criando botão para Abrir conexão remota através da janela - Mstsc.rdp
                        Dim btnRDP As New BorderlessFlatButton
                        With btnRDP
                            .Name = "btnRemoteDesktop" & cCodigo
                            .Text = "       " & _ExportarRemoteDesktop
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.rdp
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10004" & obj.Tag
                        End With
                        'Criando botão para Abrir conexão remota via console - Remote Desktop
                        Dim btnconsole As New BorderlessFlatButton
                        With btnconsole
                            .Name = "btnConsole" & cCodigo
                            .Text = "       Console"
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.console16x16
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10010" & obj.Tag
                        End With
                        Dim btnMappings As New BorderlessFlatButton
                        With btnMappings
                            .Name = "btnMapeamentos" & cCodigo
                            .Text = "       Mapeamentos"
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.share16x16
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10011" & obj.Tag
                        End With

                        'Criando Botão para -Abrir conexão telnet
                        Dim btnTelnet As New BorderlessFlatButton
                        With btnTelnet
                            .Name = "btnTelnet" & cCodigo
                            .Text = "       Telnet"
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.putty16x16
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "99999" & obj.Tag
                        End With
                        'Criando Botao para -Abrir Nova Conexao
                        Dim btnConectar As New BorderlessFlatButton
                        With btnConectar
                            .Name = "btnConectar" & cCodigo
                            .Text = "       " & _Conectar
                            .TextAlign = ContentAlignment.MiddleLeft
                            .Image = My.Resources.computador_iniciar
                            .ImageAlign = ContentAlignment.MiddleLeft
                            .Height = 25
                            .Dock = DockStyle.Top
                            .FlatStyle = FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .Cursor = Cursors.Hand
                            .Tag = "10005" & obj.Tag
                        End With

                        AddHandler btnConectar.Click, AddressOf BtnConectarClick
                        AddHandler btnconsole.Click, AddressOf BtnConsoleClick
                        AddHandler btnMappings.Click, AddressOf BtnMapeamentosClick
                        AddHandler btnTelnet.Click, AddressOf BtnTelnetClick
                        AddHandler btnRDP.Click, AddressOf BtnRemoteDesktopClick
                        AddHandler btnTelaCheia.Click, AddressOf BtnTelaCheiaClick
                        AddHandler btnMover.Click, AddressOf BtnMoverClick
                        AddHandler btnExcluir.Click, AddressOf BtnExcluirClick
                        AddHandler btnEditar.Click, AddressOf BtnEditarClick

                        ' Clearing the panel first drops the previous device's controls before the
                        ' new set is added.
                        FrmTelaInicial.Propriedades.Visible = True
                        FrmTelaInicial.PainelPropriedades.Controls.Clear()
                        FrmTelaInicial.PainelPropriedades.Controls.Add(txttextos)

                        ' Telnet, console, RDP export, full screen and mappings are offered only for tipo
                        ' "computadores". Telnet also needs the ProgramaTelnet file to exist and
                        ' the telnet column to be "1".
                        If cTipo.ToLower = "computadores" Then
                            If File.Exists(ProgramaTelnet) = True Then
                                If lTelnet Then
                                    FrmTelaInicial.PainelPropriedades.Controls.Add(btnTelnet)
                                End If
                            End If
                            FrmTelaInicial.PainelPropriedades.Controls.Add(btnconsole)
                            FrmTelaInicial.PainelPropriedades.Controls.Add(btnRDP)
                            FrmTelaInicial.PainelPropriedades.Controls.Add(btnTelaCheia)
                            FrmTelaInicial.PainelPropriedades.Controls.Add(btnMappings)
                        End If
                        ' All these controls dock to the top, and WinForms docks the last-added
                        ' control highest. The title label therefore ends up first, then Connect,
                        ' Edit, Delete and Move, then the computer-only buttons, with the details
                        ' text box at the bottom.
                        FrmTelaInicial.PainelPropriedades.Controls.Add(btnMover)
                        FrmTelaInicial.PainelPropriedades.Controls.Add(btnExcluir)
                        FrmTelaInicial.PainelPropriedades.Controls.Add(btnEditar)
                        FrmTelaInicial.PainelPropriedades.Controls.Add(btnConectar)
                        FrmTelaInicial.PainelPropriedades.Controls.Add(lblTitulo)
                        ' Translation runs only after every control of the device is in the panel.
                        TraduzirTextosControles(_IdiomaPadrao, "conexoes", FrmTelaInicial, FrmTelaInicial.PainelPropriedades)

                    End While
                    drdispositivos.Close()
                    nConexao.Close()
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

                    ' A right click opens a blank tab whose Name is the button's Name and whose
                    ' text is the raw Tag; the tab gets no Tag of its own.
                    Dim newtabpage As New TabPage
                    With newtabpage
                        .Name = obj.Name
                        .Text = obj.Tag
                        .BackColor = Color.White
                        .ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "closewindow2")
                        .BorderStyle = BorderStyle.None
                    End With
                    FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                    FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new tab for mega, sybevan/appclouddrive or googledrive with the matching form embedded;
    ''' any other type only shows a message. A new tab is added on every call.
    ''' </summary>
    Public Sub ConectarCloud(ByVal TipoCloud As String, ByVal Titulo As String)
        ' Each supported provider follows the same steps: show the connection panel, add and
        ' select a tab, then embed the provider's form filling the tab.
        Try
            If TipoCloud.ToLower = "mega" Then

                FrmTelaInicial.PainelConexoes.Visible = True
                FrmTelaInicial.ControleTab.Visible = True
                Dim newtabpage As New TabPage
                With newtabpage
                    ' Name holds the bare provider and Tag holds "#provider", the same form as the
                    ' provider button Tags.
                    .Name = TipoCloud
                    .Text = Titulo
                    .Tag = "#" & TipoCloud
                    .BackColor = Color.Black
                    .Padding = New Padding(1)
                    .ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "mega")
                    .BorderStyle = BorderStyle.None
                End With
                FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                Dim FormMEGA As New frmMegaUpload
                With FormMEGA
                    ' TopLevel must be False before a form can be added to a tab; WinForms rejects
                    ' adding a top-level form as a child control.
                    .TopLevel = False
                    .FormBorderStyle = FormBorderStyle.None
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                newtabpage.Controls.Add(FormMEGA)
                ' Show is still needed after embedding, because a form that is not top level
                ' starts hidden.
                FormMEGA.Show()
            ElseIf TipoCloud.ToLower = "sybevan" Or TipoCloud.ToLower = "appclouddrive" Then
                FrmTelaInicial.PainelConexoes.Visible = True
                FrmTelaInicial.ControleTab.Visible = True
                Dim newtabpage As New TabPage
                With newtabpage
                    .Name = TipoCloud
                    .Text = Titulo
                    .Tag = "#" & TipoCloud
                    .BackColor = Color.Black
                    .Padding = New Padding(1)
                    .ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "gcrlogo")
                    .BorderStyle = BorderStyle.None
                End With
                FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                Dim Frmclouddrive As New FrmSybevanCloud
                With Frmclouddrive
                    .TopLevel = False
                    .FormBorderStyle = FormBorderStyle.None
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                newtabpage.Controls.Add(Frmclouddrive)
                Frmclouddrive.Show()
            ElseIf TipoCloud.ToLower = "googledrive" Then
                FrmTelaInicial.PainelConexoes.Visible = True
                FrmTelaInicial.ControleTab.Visible = True
                Dim newtabpage As New TabPage
                With newtabpage
                    .Name = TipoCloud
                    .Text = Titulo
                    .Tag = "#" & TipoCloud
                    .BackColor = Color.Black
                    .Padding = New Padding(1)
                    .ImageIndex = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "google")
                    .BorderStyle = BorderStyle.None
                End With
                FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                Dim FrmClouddrive As New FrmDrive
                With FrmClouddrive
                    .TopLevel = False
                    .FormBorderStyle = FormBorderStyle.None
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
                newtabpage.Controls.Add(FrmClouddrive)
                FrmClouddrive.Show()
            Else
                PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), Titulo & vbNewLine & LerArquivoXML(_IdiomaPadrao, "geral", "10035"), "confirmar64x64")
            End If
        Catch ex As Exception
            Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records the pressed button's Tag in lblBotaoClicado on every mouse button. MouseDown fires
    ''' before MouseClick, so the label is already set when BotaoClick runs.
    ''' </summary>
    Private Sub BotaoMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 1, InStr(cTag, "#", CompareMethod.Text) - 1)
        Dim sTipoDispositivo As String = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        FrmTelaInicial.lblBotaoClicado.Text = cTag
        If e.Button = MouseButtons.Left Then

        End If
    End Sub

    ''' <summary>
    ''' Opens the device behind a "10005tipo#id" button. For "10005computadores#15", '#' is at
    ''' position 18, Mid(cTag, 6, 12) gives "computadores" and the rest gives "15".
    ''' ConectarDispositivo then receives "15" and "computadores#15" and decides itself whether a
    ''' computer tab is already open.
    ''' </summary>
    Private Sub BtnConectarClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As String = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        Dim sTitulo As String = sIdItem & "#" & sTipoDispositivo
        For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
            If opitem.Name = obj.Tag Then
                FrmTelaInicial.ControleTab.SelectedTab = opitem
                nflag = True
                Exit For
            End If
        Next
        If nflag = False Then
            ConectarDispositivo(sTipoDispositivo, sTitulo, False, 0, False, False)
        End If
    End Sub
    ''' <summary>
    ''' Same decoding as BtnConectarClick, but the last argument asks ConectarDispositivo for a
    ''' console session, which it passes on as ConnectToServerConsole.
    ''' </summary>
    Private Sub BtnConsoleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As String = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        Dim sTitulo As String = sIdItem & "#" & sTipoDispositivo
        For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
            If opitem.Name = obj.Tag Then
                FrmTelaInicial.ControleTab.SelectedTab = opitem
                nflag = True
                Exit For
            End If
        Next
        If nflag = False Then
            ConectarDispositivo(sTipoDispositivo, sTitulo, False, 0, False, True)
        End If
    End Sub
    ''' <summary>
    ''' Starts RemoteShareGUI.exe from the program folder with the device address as its only
    ''' argument, once per matching row. Declaring sTipoDispositivo as Integer converts the id on
    ''' assignment, so a non-numeric id ends in the Catch, which only logs.
    ''' </summary>
    Private Sub BtnMapeamentosClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim obj As Button = sender
            Dim cTag As String = obj.Tag
            Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
            Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
            Dim nflag As Boolean = False
            Dim sTitulo As String = sIdItem & "#" & sTipoDispositivo
            Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim sSQL As String = ""
            nConexao.Open()
            ' The id is already an Integer, so only a number is concatenated into the SQL text.
            sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & sTipoDispositivo
            Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
            Dim drdispositivos As OleDbDataReader = cmddispositivos.ExecuteReader
            While drdispositivos.Read
                Dim cEndereco As String = drdispositivos("endereco").ToString
                Dim drive As New ProcessStartInfo
                Dim keywords As New Process()
                With drive
                    .UseShellExecute = True
                    .Arguments = cEndereco
                    ' Path.Combine with Application.StartupPath finds the tool next to the
                    ' program, whatever the current directory is.
                    .FileName = Path.Combine(Application.StartupPath, "RemoteShareGUI.exe")
                    ' RemoteShareGUI opens a share with the explorer.exe of its working folder.
                    .WorkingDirectory = Application.StartupPath
                    .WindowStyle = ProcessWindowStyle.Normal
                    ' With UseShellExecute on, the "runas" verb asks Windows for elevation;
                    ' declining the prompt raises an exception that the Catch logs.
                    .Verb = "runas"
                End With
                ' One process is started for every row the reader returns.
                keywords = Process.Start(drive)
            End While

            drdispositivos.Close()
            nConexao.Close()
        Catch ex As Exception
            Logerrors(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Starts the program in ProgramaTelnet against the device address. Its Tag is "99999tipo#id"
    ''' from the properties panel or "99999TIPO#id" from a session tab, and only the id after '#' is
    ''' used. The Integer conversion of that id runs before the Try, so a non-numeric id throws to
    ''' the caller.
    ''' </summary>
    Private Sub BtnTelnetClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        ' When the telnet program file is missing, nothing happens and no message is shown.
        If File.Exists(ProgramaTelnet) = True Then
            Try
                Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
                Dim sSQL As String = ""

                nConexao.Open()
                sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & sTipoDispositivo
                Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
                Dim drdispositivos As OleDbDataReader = cmddispositivos.ExecuteReader
                While drdispositivos.Read
                    Dim cEndereco As String = drdispositivos("endereco").ToString
                    Dim cTelnetPort As String = drdispositivos("portatelnet").ToString
                    Dim cTelnetLine As String = drdispositivos("linhatelnet").ToString
                    Dim pInfo As New ProcessStartInfo
                    Dim iExec As System.Diagnostics.Process

                    pInfo.FileName = ProgramaTelnet
                    ' The first form is chosen when the configured path contains "putty" in any
                    ' case; there the port follows the address after a colon, while other programs
                    ' get it as a separate argument.
                    If ProgramaTelnet.ToLower.Contains("putty") = True Then
                        ' With no stored line option, address "srv01" and port "23", the arguments
                        ' are "-telnet srv01:23"; a stored linhatelnet replaces "-telnet" and is
                        ' preceded by a space. An empty port leaves the address alone.
                        pInfo.Arguments = IIf(cTelnetLine <> "", " " & cTelnetLine, "-telnet") & " " & cEndereco & IIf(cTelnetPort <> "", ":" & cTelnetPort, "")
                    Else
                        pInfo.Arguments = IIf(cTelnetLine <> "", " " & cTelnetLine, "") & " " & cEndereco & IIf(cTelnetPort <> "", " " & cTelnetPort, "")
                    End If
                    pInfo.UseShellExecute = True
                    pInfo.WindowStyle = ProcessWindowStyle.Normal
                    iExec = Process.Start(pInfo)
                End While
                drdispositivos.Close()
                nConexao.Close()
            Catch ex As Exception
                Logerrors(ex)
                Funcoes.TelaMensagem(FrmTelaInicial, "|Telnet|" & _OcorreuErro, _OcorreuErro & vbNewLine & ex.Message, False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Exports the device as a Remote Desktop .rdp file at a path the user picks, then shows a
    ''' success message. Colour depth, audio, authentication and redirection values are copied from
    ''' the row into the file as stored, so they must already be in the numeric form the .rdp format
    ''' expects.
    ''' </summary>
    Private Sub BtnRemoteDesktopClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        Dim fx As New System.IO.MemoryStream

        Dim arquivo As New SaveFileDialog()
        With arquivo
            .DefaultExt = "*.rdp"
            .Filter = _ArquivoRemoteDesktop & " (*.rdp)|*.rdp"
            .Title = _ArquivoRemoteDesktop
            ' The suggested file name uses the id, e.g. "Conexao#15.rdp".
            .FileName = "Conexao#" & sTipoDispositivo & ".rdp"
        End With
        ' Cancelling the dialog ends the method without touching the database.
        If arquivo.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim localarquivo = arquivo.FileName
            Dim Fstream As StreamWriter
            Try
                Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
                Dim sSQL As String = ""
                nConexao.Open()
                sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & sTipoDispositivo
                Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
                Dim drdispositivos As OleDbDataReader = cmddispositivos.ExecuteReader
                While drdispositivos.Read
                    Dim cEndereco As String = drdispositivos("endereco").ToString
                    Dim cTitulo As String = drdispositivos("titulo").ToString
                    Dim cLocalizacao As String = drdispositivos("localizacao").ToString
                    Dim cDash As String = drdispositivos("dominio").ToString
                    Dim cUser As String = drdispositivos("usuario").ToString
                    ' altura and largura go through Integer, so an empty or non-numeric value
                    ' throws before the file is opened and ends in the Catch with an error
                    ' message.
                    Dim nAltura As Integer = drdispositivos("altura").ToString
                    Dim nLargura As Integer = drdispositivos("largura").ToString
                    Dim TelaCheia As String = drdispositivos("telacheia").ToString
                    Dim AreaTrabalho As String = drdispositivos("areatrabalho").ToString
                    Dim Impressoras As String = drdispositivos("impressoras").ToString
                    Dim Discos As String = drdispositivos("discos").ToString
                    Dim Dispositivos As String = drdispositivos("dispositivos").ToString
                    Dim Portas As String = drdispositivos("portas").ToString
                    Dim SmartCards As String = drdispositivos("smartcards").ToString
                    Dim Autentica As String = drdispositivos("Autentica").ToString
                    Dim Audio As String = drdispositivos("Audio").ToString
                    Dim Cor As String = drdispositivos("Cor").ToString

                    ' localarquivo was read before this, so changing the dialog's FileName here
                    ' does not change where the file is written.
                    arquivo.FileName = cTitulo
                    ' StreamWriter with a path overwrites any existing file there rather than
                    ' appending.
                    Fstream = New StreamWriter(localarquivo)
                    'ESTABELECIMENTO DE TELA CHEIA
                    If TelaCheia = "1" Then
                        Fstream.WriteLine("screen mode id:i:2")
                    Else
                        Fstream.WriteLine("screen mode id:i:1")
                    End If
                    Fstream.WriteLine("use multimon:i:0")
                    Fstream.WriteLine("desktopwidth:i:" & nLargura)
                    Fstream.WriteLine("desktopheight:i:" & nAltura)
                    ' session bpp takes the stored colour depth as is, e.g. 32.
                    Fstream.WriteLine("session bpp:i:" & Cor)
                    Fstream.WriteLine("winposstr:s:0,1,0,0,1600,870")
                    Fstream.WriteLine("compression:i:1")
                    Fstream.WriteLine("keyboardhook:i:2")
                    Fstream.WriteLine("audiocapturemode:i:" & Audio)
                    Fstream.WriteLine("videoplaybackmode:i:1")
                    Fstream.WriteLine("connection type:i:7")
                    Fstream.WriteLine("networkautodetect:i:1")
                    Fstream.WriteLine("bandwidthautodetect:i:1")
                    Fstream.WriteLine("displayconnectionbar:i:1")
                    Fstream.WriteLine("enableworkspacereconnect:i:0")
                    Fstream.WriteLine("disable wallpaper:i:0")
                    Fstream.WriteLine("allow font smoothing:i:0")
                    Fstream.WriteLine("allow desktop composition:i:0")
                    Fstream.WriteLine("disable full window drag:i:1")
                    Fstream.WriteLine("disable menu anims:i:1")
                    Fstream.WriteLine("disable themes:i:0")
                    Fstream.WriteLine("disable cursor setting:i:0")
                    Fstream.WriteLine("bitmapcachepersistenable:i:1")
                    Fstream.WriteLine("full address:s:" & cEndereco)
                    Fstream.WriteLine("audiomode:i:0")
                    Fstream.WriteLine("redirectprinters:i:" & Impressoras)
                    Fstream.WriteLine("redirectcomports:i:" & Portas)
                    Fstream.WriteLine("redirectsmartcards:i:" & SmartCards)
                    Fstream.WriteLine("redirectclipboard:i:" & AreaTrabalho)
                    Fstream.WriteLine("redirectposdevices:i:" & Dispositivos)
                    Fstream.WriteLine("autoreconnection enabled:i:1")
                    Fstream.WriteLine("authentication level:i:" & Autentica)
                    Fstream.WriteLine("prompt for credentials:i:1")
                    Fstream.WriteLine("negotiate security layer:i:1")
                    Fstream.WriteLine("remoteapplicationmode:i:0")
                    Fstream.WriteLine("alternate shell:s:")
                    Fstream.WriteLine("shell working directory:s:")
                    Fstream.WriteLine("gatewayhostname:s:")
                    Fstream.WriteLine("gatewayusagemethod:i:4")
                    Fstream.WriteLine("gatewaycredentialssource:i:4")
                    Fstream.WriteLine("gatewayprofileusagemethod:i:0")
                    Fstream.WriteLine("promptcredentialonce:i:0")
                    Fstream.WriteLine("gatewaybrokeringtype:i:0")
                    Fstream.WriteLine("use redirection server name:i:0")
                    Fstream.WriteLine("rdgiskdcproxy:i:0")
                    Fstream.WriteLine("kdcproxyname:s:")
                    Fstream.WriteLine("drivestoredirect:s:*")
                    ' Only the user name is written, and the file sets prompt for credentials to
                    ' 1, so no password is placed in it.
                    Fstream.WriteLine("username:s:" & cUser)
                    Fstream.Close()
                    ' The export is recorded through ReceberDadosAcessos with the id and the
                    ' export label, after the file has been closed.
                    ReceberDadosAcessos(sTipoDispositivo, _ExportarRemoteDesktop)
                End While
                drdispositivos.Close()
                nConexao.Close()
                Funcoes.TelaMensagem(FrmTelaInicial, "|RemoteDesktop|" & _Sucesso, _Sucesso, False, True, "OK", My.Resources.confirmar64x64, 314, 133, "finalizar")
            Catch ex As Exception
                Logerrors(ex)
                Funcoes.TelaMensagem(FrmTelaInicial, "|RemoteDesktop|" & _OcorreuErro, _OcorreuErro & vbNewLine & ex.Message, False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Opens the device with TelaFull set, which makes ConectarDispositivo start the session full
    ''' screen at the working-area size. Unlike BtnConectarClick, there is no open-tab lookup before
    ''' the call.
    ''' </summary>
    Private Sub BtnTelaCheiaClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As String = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim sTitulo As String = sIdItem & "#" & sTipoDispositivo
        ConectarDispositivo(sTipoDispositivo, sTitulo, False, 0, True, False)
    End Sub
    ''' <summary>
    ''' Opens FrmMoverGrupo modally for the id after '#'. The form receives the id only through
    ''' lblCodigo's text and starts with its confirm button disabled.
    ''' </summary>
    Private Sub BtnMoverClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        Dim NewMover As New FrmMoverGrupo
        With NewMover
            .btnConfirmar.Enabled = False
            .lblCodigo.Text = sTipoDispositivo
            .Timer1.Enabled = True
            .ShowDialog()
        End With
    End Sub
    ''' <summary>
    ''' Chooses the edit form by the type before '#' and opens it modally in "excluir" mode with its
    ''' inputs locked. Only impressoras, dispositivos and computadores are handled; any other type
    ''' does nothing. The id goes through Integer before the choice, so a non-numeric id throws to
    ''' the caller.
    ''' </summary>
    Private Sub BtnExcluirClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)

        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False

        ' sIdItem holds the type part of the Tag, e.g. "impressoras" for "10002impressoras#8", and
        ' ToLower makes the choice ignore case.
        If sIdItem.ToLower = "impressoras" Then
            Dim NewFrmImpress As New FrmImpressoras
            With NewFrmImpress
                .btnSalvar.Enabled = False
                .lblAcao.Text = "excluir"
                .lblCodigo.Text = sTipoDispositivo
                .txtEndereco.ReadOnly = True
                .txtGrupo.ReadOnly = True
                .txtTipo.ReadOnly = True
                .txtNome.ReadOnly = True
                .txtLocalizacao.ReadOnly = True
                .txtDescricao.ReadOnly = True
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "dispositivos" Then
            Dim NewFrmDisp As New FrmDispositivos
            With NewFrmDisp
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "excluir"
                .lblCodigo.Text = sTipoDispositivo
                .txtEndereco.ReadOnly = True
                .txtGrupo.ReadOnly = True
                .txtTipo.ReadOnly = True
                .txtNome.ReadOnly = True
                .txtLocalizacao.ReadOnly = True
                .txtDescricao.ReadOnly = True
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "computadores" Then
            Dim newFrmComputadores As New FrmComputadores
            With newFrmComputadores
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "excluir"
                .lblCodigo.Text = sTipoDispositivo
                ' For computers the form's whole tab control is disabled, rather than single text
                ' fields as in the other two forms.
                .MetroControleTab.Enabled = False
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same dispatch as BtnExcluirClick, but in "alterar" mode with every field left editable, and
    ''' with Save and Delete both starting disabled.
    ''' </summary>
    Private Sub BtnEditarClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)

        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False

        If sIdItem.ToLower = "impressoras" Then
            Dim NewFrmImpress As New FrmImpressoras
            With NewFrmImpress
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "dispositivos" Then
            Dim NewFrmDisp As New FrmDispositivos
            With NewFrmDisp
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "computadores" Then
            Dim newFrmComputadores As New FrmComputadores
            With newFrmComputadores
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Holds the session most recently created by ConectarDispositivo. Because the field is
    ''' WithEvents, each new assignment moves the OnDisconnected handler to the new control.
    ''' BtnLogoffClick and BtnFecharClick disconnect whatever session the field holds at that
    ''' moment. ChamaConexao uses a local variable of its own and never sets this field.
    ''' </summary>
    Dim WithEvents RDP As AxMSTSCLib.AxMsRdpClient9NotSafeForScripting = Nothing
    ''' <summary>
    ''' Sets the control's Tag to "Logoff" when the session ended through an API-initiated logoff or
    ''' a user logoff; any other disconnect reason leaves the Tag unchanged. The casts target the
    ''' sender, so the test applies to whichever control raised the event.
    ''' </summary>
    Private Sub RDP_Disconnected(sender As Object, e As AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEvent) Handles RDP.OnDisconnected
        If CType(sender, AxMSTSCLib.AxMsRdpClient9NotSafeForScripting).ExtendedDisconnectReason = MSTSCLib.ExtendedDisconnectReasonCode.exDiscReasonAPIInitiatedLogoff Or CType(sender, AxMSTSCLib.AxMsRdpClient9NotSafeForScripting).ExtendedDisconnectReason = MSTSCLib.ExtendedDisconnectReasonCode.exDiscReasonLogoffByUser Then
            CType(sender, Control).Tag = "Logoff"
        End If
    End Sub


    ''' <summary>
    ''' Adds a new "Editor de Banco de Dados" tab on every call, with FrmEditorSQL embedded in a
    ''' scrolling panel, and hands Files, which may be Nothing, to the editor. TAGID becomes the
    ''' tab's Name and Tag, so RemoverTab can find it. The wait cursor is shown for the whole build
    ''' and reset at the end.
    ''' </summary>
    Public Sub AbrirConexaoGrupoEditorSQL(ByVal TAGID As String, ByVal ControleTab As TabControl, Optional ByVal Files() As String = Nothing)
        'Verificando se aba está aberta, caso esteja só apresentá-la.
        FrmTelaInicial.PainelConexoes.Visible = True
        FrmTelaInicial.ControleTab.Visible = True

        ' The working area is refreshed here too, keeping the shared size fields current for later
        ' sessions.
        curScreen = Screen.PrimaryScreen
        AlturaArea = curScreen.WorkingArea.Height
        LarguraArea = curScreen.WorkingArea.Width
        FrmTelaInicial.UseWaitCursor = True
        FrmTelaInicial.Cursor = Cursors.WaitCursor

        Dim imagem As Integer
        imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "editorsql")

        Dim newtabpage As New TabPage
        With newtabpage
            .Tag = TAGID
            .Name = TAGID
            .BackColor = Color.FromArgb(240, 240, 240)
            .Text = "Editor de Banco de Dados"
            ' Setting ImageIndex after ImageKey clears the key in WinForms, so the index is what
            ' the tab finally uses.
            .ImageKey = imagem
            .ImageIndex = imagem
            .BorderStyle = BorderStyle.None
            .Padding = New Padding(0, 2, 0, 2)
            .Refresh()
        End With

        Dim newPanelEditorSQL As New Panel
        With newPanelEditorSQL
            .Dock = DockStyle.Fill
            .AutoScroll = True
            .BackColor = Color.White
        End With
        newtabpage.Controls.Add(newPanelEditorSQL)

        Dim newFrmSQL As New FrmEditorSQL
        With newFrmSQL
            ' TopLevel False lets the form live inside the panel, and Show is still needed because
            ' an embedded form starts hidden.
            .TopMost = False
            .TopLevel = False
            .Dock = DockStyle.Fill
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None
        End With
        newPanelEditorSQL.Controls.Add(newFrmSQL)
        newFrmSQL.Show()

        ControleTab.Controls.Add(newtabpage)
        ControleTab.SelectedTab = newtabpage
        ' Opened once the tab is shown, so the editor's Load has run, as for its own "open file".
        newFrmSQL.AbrirArquivoDragDrop(Files)

        ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
        FrmTelaInicial.Propriedades.Visible = False
        If ControleTab.TabPages.Count = 0 Then
            FrmTelaInicial.PainelConexoes.Visible = False
        End If
        If FechaListaDispositivos = True Then
            FrmTelaInicial.FecharMenuDispositivos(0, True)
            FrmTelaInicial.FecharMenuDispositivos(1, True)
        End If
        FrmTelaInicial.UseWaitCursor = False
        FrmTelaInicial.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a tab for one target, checked in this order: fixed names in IdDispositivo
    ''' (googledrive, gcrdrive or sybevan, mp3player), a TagBotao containing "webdisk", else an
    ''' equipamentos row with id IdDispositivo. For that row, computers get an embedded remote
    ''' desktop session with a button bar and context menu. clouddrive rows get an empty titled tab,
    ''' and other types a WebBrowser after a ping. TagBotao becomes the new tab's Tag, and lOrigem
    ''' True skips the open-tab check.
    ''' </summary>
    Public Sub ConectarDispositivo(ByVal IdDispositivo As String, ByVal TagBotao As String, Optional ByVal lOrigem As Boolean = False, Optional ByVal IndiceTab As Integer = 0, Optional ByVal TelaFull As Boolean = False, Optional ByVal Console As Boolean = False)
        'Verificando se aba está aberta, caso esteja só apresentá-la.
        FrmTelaInicial.PainelConexoes.Visible = True
        FrmTelaInicial.ControleTab.Visible = True

        ' The working area is re-read on every call, so TelaFull sessions and clamped sizes follow
        ' the current primary screen.
        curScreen = Screen.PrimaryScreen
        AlturaArea = curScreen.WorkingArea.Height
        LarguraArea = curScreen.WorkingArea.Width

        FrmTelaInicial.UseWaitCursor = True
        FrmTelaInicial.Cursor = Cursors.WaitCursor
        Dim imagem As Integer = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "computador")
        ' The named targets are compared ignoring case under Option Compare Text, and each of them
        ' adds a new tab on every call, without looking for an open one.
        If IdDispositivo = "googledrive" Then
            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "google")
            Dim newtabpage As New TabPage
            With newtabpage
                .Tag = TagBotao
                .Name = TagBotao
                .BackColor = Color.FromArgb(240, 240, 240)
                .Text = "Google Drive"
                .ImageKey = imagem
                .ImageIndex = imagem
                .BorderStyle = BorderStyle.None
                .Padding = New Padding(0, 2, 0, 2)
                .Refresh()
            End With
            Dim Frmclouddrive As New FrmDrive
            With Frmclouddrive
                .TopMost = False
                .Dock = DockStyle.Fill
                .TopLevel = False
            End With
            newtabpage.Controls.Add(Frmclouddrive)
            Frmclouddrive.Show()

            FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
            FrmTelaInicial.ControleTab.SelectedTab = newtabpage
            FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
            FrmTelaInicial.Propriedades.Visible = False
        ElseIf IdDispositivo = "gcrdrive" Or IdDispositivo = "sybevan" Then
            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "gcrlogo")
            Dim newtabpage As New TabPage
            With newtabpage
                .Tag = TagBotao
                .Name = TagBotao
                .BackColor = Color.FromArgb(240, 240, 240)
                .Text = "SYBEVAN Cloud"
                .ImageKey = imagem
                .ImageIndex = imagem
                .BorderStyle = BorderStyle.None
                .Padding = New Padding(0, 2, 0, 2)
                .Refresh()
            End With
            Dim Frmclouddrive As New FrmSybevanCloud
            With Frmclouddrive
                .TopMost = False
                .Dock = DockStyle.Fill
                .TopLevel = False
            End With
            newtabpage.Controls.Add(Frmclouddrive)
            Frmclouddrive.Show()
            FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
            FrmTelaInicial.ControleTab.SelectedTab = newtabpage
            FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
            FrmTelaInicial.Propriedades.Visible = False
        ElseIf IdDispositivo = "mp3player" Then
            ' mp3player embeds FrmMp3 without a border, filling its tab like the other named
            ' targets.
            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "musica20x20")
            Dim newtabpage As New TabPage
            With newtabpage
                .Tag = TagBotao
                .Name = TagBotao
                .BackColor = Color.FromArgb(240, 240, 240)
                .Text = "Mini MP3 Player"
                .ImageKey = imagem
                .ImageIndex = imagem
                .BorderStyle = BorderStyle.None
                .Padding = New Padding(0, 2, 0, 2)
                .Refresh()
            End With
            Dim Frmplayer As New FrmMp3
            With Frmplayer
                .TopMost = False
                .Dock = DockStyle.Fill
                .TopLevel = False
                .FormBorderStyle = FormBorderStyle.None
                .BackColor = Color.Gray
                .Padding = New Padding(1)
            End With

            newtabpage.Controls.Add(Frmplayer)
            Frmplayer.Show()
            FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
            FrmTelaInicial.ControleTab.SelectedTab = newtabpage
            FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
            FrmTelaInicial.Propriedades.Visible = False
        ElseIf TagBotao.ToLower.Contains("webdisk") = True Then 'CONECTAR COMPARTILHAMENTO SMB
            Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)
            Dim sSQL As String = ""
            nConexao.Open()
            sSQL = "SELECT * FROM webdisk WHERE D_E_L_E_T_='N' AND id = ?"
            Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
            cmddispositivos.Parameters.AddWithValue("?", CInt(IdDispositivo))
            Dim drdispositivos As OleDbDataReader = cmddispositivos.ExecuteReader
            While drdispositivos.Read
                Dim cTitulo As String = drdispositivos("titulo").ToString
                ' usuario and senha are stored encrypted and decrypted through
                ' Encriptacao.DecryptData before use.
                Dim cUsuario As String = Encriptacao.DecryptData(drdispositivos("usuario").ToString)
                Dim cSenha As String = Encriptacao.DecryptData(drdispositivos("senha").ToString)
                Dim cEndereco As String = drdispositivos("dominio").ToString
                Dim cDiretorio As String = drdispositivos("diretorio").ToString
                Dim cPorta As String = drdispositivos("porta").ToString
                Dim cGrupo As String = drdispositivos("grupo").ToString
                Dim cProtocolo As String = drdispositivos("protocolo").ToString
                Dim SecurePassword As New System.Security.SecureString
                ' The local named Application hides the WinForms Application class inside this
                ' loop.
                Dim Application As New Process
                Dim alias1 As New AliasAccount(cUsuario, cSenha)
                Dim characterString As Char() = cSenha.ToCharArray()
                Dim c As Char
                For Each c In characterString
                    SecurePassword.AppendChar(c)
                Next
                Application.StartInfo.FileName = "explorer.exe"
                ' For a domain column "fileserv" the argument is "\\fileserv\admin$\Temp".
                Application.StartInfo.Arguments = "\\" & cEndereco & "\admin$\Temp"
                Application.StartInfo.Domain = cEndereco
                Application.StartInfo.Verb = "open"
                Application.StartInfo.UseShellExecute = False
                ' The impersonation covers only the process start; EndImpersonation runs right
                ' after Start returns.
                alias1.BeginImpersonation()
                Application.Start()
                alias1.EndImpersonation()
            End While
            drdispositivos.Close()
            nConexao.Close()
        Else  'CONECTAR OUTROS DISPOSITIVOS, VPN, APACHE, SITE
            Dim cCompExtra As String = ""
            Dim cTituloExtra As String = ""

            Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)

            Dim sSQL As String = ""

            nConexao.Open()

            'Parametros para definição de consulta
            sSQL = ""
            Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)

            ' CInt runs before the query and throws for a non-numeric id, and this branch has no
            ' Catch, so the exception reaches the caller.
            sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = ?"
            Dim drdispositivos As OleDbDataReader
            Dim cmd As New OleDb.OleDbCommand(sSQL, nConexao)
            cmd.Parameters.AddWithValue("?", CInt(IdDispositivo))
            drdispositivos = cmd.ExecuteReader
            While drdispositivos.Read
                Dim cCodigo As String = drdispositivos("ID").ToString
                Dim cTitulo As String = drdispositivos("Titulo").ToString
                Dim cLocalizacao As String = drdispositivos("localizacao").ToString
                Dim ctipo As String = drdispositivos("tipo").ToString
                Dim cEndereco As String = drdispositivos("endereco").ToString
                Dim csenha As String = Encriptacao.DecryptData(drdispositivos("senha").ToString)
                Dim crdpport As String = drdispositivos("portardp").ToString
                Dim cusuario As String = drdispositivos("usuario").ToString
                Dim cdominio As String = drdispositivos("dominio").ToString
                Dim cMinhaAreaTrabalho As Boolean = IIf(drdispositivos("areatrabalho").ToString = "1", True, False)
                Dim cImpressoras As Boolean = IIf(drdispositivos("impressoras").ToString = "1", True, False)
                Dim cDiscos As Boolean = IIf(drdispositivos("discos").ToString = "1", True, False)
                Dim cDispositivos As Boolean = IIf(drdispositivos("dispositivos").ToString = "1", True, False)
                Dim cPortas As Boolean = IIf(drdispositivos("portas").ToString = "1", True, False)
                Dim lSmartCards As Boolean = IIf(drdispositivos("smartcards").ToString = "1", True, False)
                Dim nGrupoPrincipal As Integer
                ' grupo is read as text and converted to Integer; it is later appended to the tab
                ' Name and placed in the label text.
                nGrupoPrincipal = drdispositivos("grupo").ToString
                Dim lTelnet As Boolean = IIf(drdispositivos("telnet").ToString = "1", True, False)
                Dim cTelnetPort As String = drdispositivos("portatelnet").ToString
                Dim cTelnetLine As String = drdispositivos("linhatelnet").ToString
                Dim lRedimensionar As Boolean = IIf(drdispositivos("redimensionar").ToString = "1", True, False)
                Dim nImagem As Integer = 0
                If ctipo.ToLower.Contains("impress") = True Then
                    If PingOnline(cEndereco, 0) = True Then
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora1")
                    Else
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora2")
                    End If
                Else
                    If Not IsDBNull(drdispositivos("imagem")) = True Then
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, drdispositivos("imagem").ToString)

                    End If
                End If

                Dim lAbaAberta As Boolean = False
                If lOrigem = False Then 'conexões offline não tem aba aberta, cancela a busca e reconexão não bloqueada.
                    For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
                        ' The expected Tag is the trimmed lower-case type plus id, e.g.
                        ' "computadores#15". Callers in this module pass that same "tipo#id" as
                        ' TagBotao, so a tab opened here matches on the next call.
                        If opitem.Tag = ctipo.ToLower.Trim & "#" & cCodigo Then
                            lAbaAberta = True
                        End If
                    Next
                End If
                ' Only computers stop when their tab is already open; every other type opens
                ' another tab each time.
                If lAbaAberta = True And ctipo.ToLower = "computadores" Then
                    FrmTelaInicial.UseWaitCursor = False
                    FrmTelaInicial.Cursor = Cursors.Default
                    Exit Sub
                End If

                Dim newlabel As New Label
                With newlabel
                    .Tag = "TAG" & cCodigo
                    .Name = "lblGrupoSelecionado"
                    .Text = "CONEXOES" & "#" & nGrupoPrincipal
                End With

                If ctipo.ToLower = "computadores" Then

                    Dim newMenuStrip As New ContextMenuStrip
                    Dim menuAbaDetalhes As New ToolStripMenuItem
                    Dim menuAbaReconectar As New ToolStripMenuItem
                    Dim menuAbaFechar As New ToolStripMenuItem
                    Dim menuAbaTelnet As New ToolStripMenuItem
                    ' The tab's context menu offers the actions of the bottom bar. Its items are
                    ' tagged properties "10006", reconnect "10007" with "#true" or "#false" for
                    ' TelaFull, close "10008" and telnet "99999", each before "TIPO#id" with the
                    ' type upper-cased.
                    newMenuStrip.Items.AddRange(New ToolStripItem() {menuAbaDetalhes, menuAbaReconectar, menuAbaFechar, menuAbaTelnet})
                    newMenuStrip.Name = "MenuAbaConexao"
                    newMenuStrip.Size = New System.Drawing.Size(188, 114)

                    menuAbaDetalhes.Image = My.Resources.propriedades
                    menuAbaDetalhes.Name = "MenuAbaConexaoPropriedade"
                    menuAbaDetalhes.Size = New Size(187, 22)
                    menuAbaDetalhes.Text = "Propriedades"
                    menuAbaDetalhes.Tag = "10006" & ctipo.ToUpper & "#" & cCodigo
                    menuAbaReconectar.Image = My.Resources.atualizar
                    menuAbaReconectar.Name = "MenuAbaConexaoReconectar"
                    menuAbaReconectar.Size = New Size(187, 22)
                    menuAbaReconectar.Text = "Reconectar"
                    ' A full-screen session of device 15 gives "10007COMPUTADORES#15#true", which
                    ' BtnReconectarClick splits into id 15 and the full-screen choice.
                    menuAbaReconectar.Tag = "10007" & ctipo.ToUpper & "#" & cCodigo & IIf(TelaFull = True, "#true", "#false")
                    menuAbaFechar.Image = My.Resources.computador_excluir
                    menuAbaFechar.Name = "MenuAbaConexaoFechar"
                    menuAbaFechar.Size = New Size(187, 22)
                    menuAbaFechar.Text = "Fechar"
                    menuAbaFechar.Tag = "10008" & ctipo.ToUpper & "#" & cCodigo
                    menuAbaTelnet.Image = My.Resources.console16x16
                    menuAbaTelnet.Name = "MenuAbaConexaoTelnet"
                    menuAbaTelnet.Size = New Size(187, 22)
                    menuAbaTelnet.Text = "Telnet"
                    menuAbaTelnet.Tag = "99999" & ctipo.ToUpper & "#" & cCodigo

                    AddHandler menuAbaDetalhes.Click, AddressOf BtnDetalhesClick
                    AddHandler menuAbaReconectar.Click, AddressOf BtnReconectarClick
                    AddHandler menuAbaTelnet.Click, AddressOf BtnTelnetClick
                    AddHandler menuAbaFechar.Click, AddressOf BtnFecharClick

                    'Criando Painel com Botões na parte de baixo da aba
                    Dim PainelItemBotoes As New Panel
                    With PainelItemBotoes
                        ' Panel and button names end with the device id, e.g. "Painel15" and
                        ' "btnFechar15".
                        .Name = "Painel" & cCodigo
                        .Location = New Point(0, 0)
                        .Dock = DockStyle.Bottom
                        .Height = 25
                        .BorderStyle = BorderStyle.None
                        .BringToFront()
                        .Padding = New Padding(0, 2, 0, 0)
                        .BackColor = Color.FromArgb(240, 240, 240)
                    End With
                    Dim PainelItemBotoesTop As New Panel
                    With PainelItemBotoesTop
                        .Name = "PainelTop" & cCodigo
                        .Location = New Point(0, 0)
                        .Dock = DockStyle.Top
                        .Height = 1
                        .BorderStyle = BorderStyle.None
                        .BackColor = Color.Gray
                        .SendToBack()
                        .Margin = New Padding(0)
                    End With

                    'Botão Propriedades da Conexão
                    Dim btnDetalhes As New BorderlessFlatButton
                    With btnDetalhes
                        .Name = "btnDetalhes" & cCodigo
                        .Text = "       " & _Propriedades
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.propriedades
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "10006" & ctipo.ToUpper & "#" & cCodigo
                        .TabStop = False
                    End With
                    AddHandler btnDetalhes.Click, AddressOf BtnDetalhesClick
                    AddHandler btnDetalhes.Paint, AddressOf BtnDetalhesPaint
                    AddHandler btnDetalhes.MouseHover, AddressOf BtnDetalhesMouseOver
                    AddHandler btnDetalhes.MouseLeave, AddressOf BtnDetalhesMouseOut

                    'Botão Mostrar Detalhes da Conexão
                    Dim btnDetalhes2 As New BorderlessFlatButton
                    With btnDetalhes2
                        .Name = "btnDetalhes" & cCodigo
                        .Text = "       " & _Propriedades
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.propriedades
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "10006" & ctipo.ToUpper & "#" & cCodigo
                        .TabStop = False
                    End With
                    AddHandler btnDetalhes2.Click, AddressOf BtnDetalhesClick
                    'Botão reconectar aba selecionada
                    Dim btnReconectar As New BorderlessFlatButton
                    With btnReconectar
                        .Name = "btnReconectar" & cCodigo
                        .Text = "       " & _Reconectar
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.atualizar
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "10007" & ctipo.ToUpper & "#" & cCodigo & IIf(TelaFull = True, "#true", "#false")
                        .TabStop = False
                    End With
                    AddHandler btnReconectar.Click, AddressOf BtnReconectarClick

                    Dim btnTelnet As New BorderlessFlatButton
                    With btnTelnet
                        .Name = "btnTelnet" & cCodigo
                        .Text = "       Telnet"
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.putty16x16
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "99999" & ctipo.ToUpper & "#" & cCodigo
                    End With
                    AddHandler btnTelnet.Click, AddressOf BtnTelnetClick

                    Dim btnFechar As New BorderlessFlatButton
                    With btnFechar
                        .Name = "btnFechar" & cCodigo
                        .Text = "       " & _Fechar
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.computador_excluir
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "10008" & ctipo.ToUpper & "#" & cCodigo
                        .TabStop = False
                    End With
                    AddHandler btnFechar.Click, AddressOf BtnFecharClick

                    'botao logoff

                    Dim btnLogoff As New BorderlessFlatButton
                    With btnLogoff
                        .Name = "btnLogoff" & cCodigo
                        .Text = "       Log off"
                        .AutoSize = True
                        .BackColor = Color.FromArgb(240, 240, 240)
                        .ForeColor = Color.Black
                        .TextAlign = ContentAlignment.MiddleLeft
                        .Image = My.Resources.computador_excluir
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .Height = 25
                        .Width = 110
                        .Dock = DockStyle.Left
                        .FlatStyle = FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .Cursor = Cursors.Hand
                        .Tag = "10118" & ctipo.ToUpper & "#" & cCodigo
                        .TabStop = False
                    End With
                    AddHandler btnLogoff.Click, AddressOf BtnLogoffClick

                    If File.Exists(ProgramaTelnet) = True Then
                        If lTelnet Then
                            PainelItemBotoes.Controls.Add(btnTelnet)
                        End If
                    End If
                    ' These buttons dock left, and the last one added docks first. The bar
                    ' therefore reads Properties, Reconnect, Log off, Close, then Telnet when the
                    ' telnet program exists and the device allows it.
                    PainelItemBotoes.Controls.Add(btnFechar)
                    PainelItemBotoes.Controls.Add(btnLogoff)
                    PainelItemBotoes.Controls.Add(btnReconectar)
                    PainelItemBotoes.Controls.Add(btnDetalhes2)

                    TraduzirTextosControles(_IdiomaPadrao, "conexoes", FrmTelaInicial, PainelItemBotoes)

                    Dim nAutentica As Integer = 0
                    ' NULL autentica, audio and cor fall back to 0 before they are handed to the
                    ' ActiveX settings.
                    If IsDBNull(drdispositivos("autentica")) = False Then
                        nAutentica = drdispositivos("autentica")
                    End If

                    Dim nAudio As Integer = 0
                    If IsDBNull(drdispositivos("audio")) = False Then
                        nAudio = drdispositivos("audio")
                    End If
                    Dim nCor As Integer = 0
                    If IsDBNull(drdispositivos("cor")) = False Then
                        nCor = drdispositivos("cor")
                    End If

                    'VERIFICAÇÃO DE VALIDADE DA CONEXÃO
                    Dim lOnline As Boolean = LocalizarServidor(cEndereco)
                    ' The address must resolve through DNS; otherwise a message is shown and the
                    ' method returns before any tab exists. LocalizarServidor has already reset
                    ' the cursor on that path.
                    If lOnline = False Then
                        Funcoes.TelaMensagem(FrmTelaInicial, "|ConnectDevice|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _NaoHaConexaoEndereco & " " & cEndereco & "!", False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
                        Exit Sub
                    End If
                    Try
                        'Executando controle remoto via RDP
                        RDP = New AxMSTSCLib.AxMsRdpClient9NotSafeForScripting
                        ' CreateControl creates the ActiveX, and DoEvents spins until Created is
                        ' True, so the control exists before BeginInit and before its settings are
                        ' touched.
                        RDP.CreateControl()
                        While RDP.Created = False
                            Application.DoEvents()
                        End While
                        RDP.BeginInit()
                        ' The control name is "rdp" plus type and id, e.g. "rdpcomputadores_15".
                        RDP.Name = "rdp" & ctipo.ToLower.Trim & "_" & cCodigo
                        RDP.TabIndex = 0
                        RDP.Location = New Point(0, 0)
                        RDP.AllowDrop = True
                        ' With both options on, the tab text becomes title, then location, then
                        ' address, e.g. "Server - Location: Rack 2 - Address: srv01" followed by
                        ' six spaces.
                        If MostrarEnderecoGuia Then
                            cCompExtra = " - " & _Endereco & ": " & cEndereco
                        End If
                        If MostrarLocalizacaoTitulo Then
                            cTituloExtra = " - " & _Localizacao & ": " & cLocalizacao
                        End If
                        'Adicionando Tab para a conexão RDP
                        imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "propriedades")
                        Dim newtabpage As New TabPage
                        With newtabpage
                            .Tag = TagBotao
                            ' Name adds the group id to TagBotao, e.g. "computadores#15#3", while
                            ' Tag stays "computadores#15" for the open-tab check and for
                            ' RemoverTab.
                            .Name = TagBotao & "#" & nGrupoPrincipal
                            .BackColor = Color.FromArgb(240, 240, 240)
                            .Text = cTitulo & cTituloExtra & cCompExtra & "      "
                            .BorderStyle = BorderStyle.None
                            .ImageKey = imagem
                            .ImageIndex = imagem
                            .Padding = New Padding(0, 0, 0, 0)
                            .Visible = True
                        End With
                        FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                        FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                        FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
                        FrmTelaInicial.Propriedades.Visible = False
                        ' The control is parented to the tab and EndInit is called before any
                        ' AdvancedSettings are set; the ActiveX settings objects are only
                        ' reachable once the control is created and sited.
                        RDP.Parent = newtabpage
                        ' The explicit size is replaced by Dock Fill once the tab lays out, but it
                        ' gives RDP.Width and RDP.Height a value for the NULL-size fallbacks
                        ' below.
                        RDP.Width = FrmTelaInicial.ControleTab.Width - 10
                        RDP.Height = FrmTelaInicial.ControleTab.Height - 40
                        RDP.Dock = DockStyle.Fill
                        newtabpage.Controls.Add(RDP)
                        ' The button row docks at the bottom of the tab, under its grey top line;
                        ' the tab's menu offers the same actions.
                        PainelItemBotoes.Controls.Add(PainelItemBotoesTop)
                        newtabpage.Controls.Add(PainelItemBotoes)
                        newtabpage.ContextMenuStrip = newMenuStrip
                        RDP.Visible = True
                        RDP.Focus()
                        TraduzirTextosControles(_IdiomaPadrao, "conexoes", FrmTelaInicial, PainelItemBotoes)

                        RDP.EndInit()

                        RDP.ConnectedStatusText = _Conectado
                        RDP.DisconnectedText = _Desconectado
                        '<-----------------------------------RDP SETTINGS------------------------------>

                        If crdpport <> "" Or Val(crdpport) > 0 Then
                            RDP.AdvancedSettings9.RDPPort = crdpport
                        End If
                        ' Among the callers in this module, only BtnConsoleClick passes True for
                        ' Console.
                        RDP.AdvancedSettings9.ConnectToServerConsole = Console
                        RDP.AdvancedSettings9.GrabFocusOnConnect = True
                        RDP.AdvancedSettings9.DisableCtrlAltDel = 0
                        RDP.AdvancedSettings9.DisplayConnectionBar = True
                        RDP.AdvancedSettings9.PublicMode = True
                        RDP.AdvancedSettings9.AuthenticationLevel = nAutentica '2 para aviso de confiança
                        RDP.AdvancedSettings9.EnableCredSspSupport = True
                        ' A blank stored password is not passed to the control, leaving
                        ' ClearTextPassword unset.
                        If csenha <> "" Then
                            RDP.AdvancedSettings9.ClearTextPassword = csenha
                        End If
                        RDP.AdvancedSettings9.EnableAutoReconnect = True
                        RDP.AdvancedSettings9.DisableRdpdr = 0
                        ' The redirection flags were read from columns where only "1" means on;
                        ' NULL and any other value mean off.
                        RDP.AdvancedSettings9.RedirectClipboard = cMinhaAreaTrabalho
                        RDP.AdvancedSettings9.RedirectPrinters = cImpressoras
                        RDP.AdvancedSettings9.RedirectDevices = cDispositivos
                        RDP.AdvancedSettings9.RedirectDrives = cDiscos
                        RDP.AdvancedSettings9.RedirectPorts = cPortas
                        RDP.AdvancedSettings9.RedirectPOSDevices = True
                        RDP.AdvancedSettings9.RedirectSmartCards = lSmartCards
                        RDP.AdvancedSettings9.SmartSizing = lRedimensionar

                        RDP.AdvancedSettings9.keepAliveInterval = 60000 'intervalo de tempo entre 'KeepAlive' em milisegundos (60000 = 1 minuto)

                        RDP.AdvancedSettings6.MinutesToIdleTimeout = 1
                        RDP.ColorDepth = nCor
                        RDP.SecuredSettings2.AudioRedirectionMode = nAudio

                        ' Server, user name and domain come straight from the row; the password
                        ' was already decrypted and set above.
                        RDP.Server = cEndereco
                        RDP.UserName = cusuario
                        RDP.Domain = cdominio

                        If FechaListaDispositivos = True Then
                            FrmTelaInicial.FecharMenuDispositivos(0, True)
                            FrmTelaInicial.FecharMenuDispositivos(1, True)
                        End If
                        '<--------------------------VERIFICANDO TAMANHO DA TELA------------------------------
                        If TelaFull Then
                            RDP.FullScreenTitle = FrmTelaInicial.Text
                            RDP.FullScreen = True
                            RDP.DesktopWidth = LarguraArea
                            RDP.DesktopHeight = AlturaArea
                        Else
                            ' MinhaAreaTrabalho "1" sizes the remote desktop from the main form
                            ' minus 50 pixels in width and 150 in height, e.g. a 1600 by 900 form
                            ' gives 1550 by 750.
                            If drdispositivos("MinhaAreaTrabalho").ToString = "1" Then
                                RDP.DesktopWidth = FrmTelaInicial.Width - 50
                                RDP.DesktopHeight = FrmTelaInicial.Height - 150
                            Else
                                If drdispositivos("telacheia").ToString = "1" Then
                                    If drdispositivos("FullRDP").ToString = "1" Then
                                        RDP.FullScreenTitle = FrmTelaInicial.Text
                                        RDP.FullScreen = True
                                        RDP.DesktopWidth = LarguraArea
                                        RDP.DesktopHeight = AlturaArea
                                    Else
                                        RDP.DesktopWidth = FrmTelaInicial.Width
                                        RDP.DesktopHeight = FrmTelaInicial.Height
                                    End If
                                Else
                                    If IsDBNull(drdispositivos("altura")) = True Then
                                        RDP.DesktopHeight = RDP.Height
                                    Else
                                        If drdispositivos("altura") <= AlturaArea Then
                                            RDP.DesktopHeight = drdispositivos("altura")
                                        Else
                                            RDP.DesktopHeight = AlturaArea
                                        End If
                                    End If
                                    If IsDBNull(drdispositivos("largura")) = True Then
                                        RDP.DesktopWidth = RDP.Width
                                    Else
                                        If drdispositivos("largura") <= LarguraArea Then
                                            RDP.DesktopWidth = drdispositivos("largura")
                                        Else
                                            RDP.DesktopWidth = LarguraArea
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Connect is issued after every setting, and the access record and
                        ' recent-connection list are updated right after, without waiting for the
                        ' session to finish connecting.
                        RDP.Connect()
                        ReceberDadosAcessos(cCodigo, _Conectando)
                        ' SalvarUltimasConexoes returning True is the signal to reload the
                        ' recent-connections list on the main form.
                        If SalvarUltimasConexoes(cCodigo) Then FrmTelaInicial.ListarUltimasConexoes()

                        FrmTelaInicial.UseWaitCursor = False
                        FrmTelaInicial.Cursor = Cursors.Default

                    Catch ex As Exception
                        Logerrors(ex)
                        PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
                        System.Threading.Thread.Sleep(10)
                        ' On failure, the tab added above is removed again by its Tag, TagBotao.
                        RemoverTab(FrmTelaInicial.ControleTab, TagBotao)
                    Finally
                        System.Threading.Thread.Sleep(200)
                        FrmTelaInicial.TimerVerificaTabs.Enabled = True 'aumentando intervalo de detecção antes de iniciar processo de verificação das abas
                    End Try
                ElseIf ctipo.ToLower = "clouddrive" Then
                    ' clouddrive rows only get a tab, whose icon is picked from the title
                    ' ("dropbox", "google drive", "onedrive", "mega", "amazon", else the
                    ' close-window icon). Nothing is embedded. cTituloExtra and cCompExtra are
                    ' still empty in this branch, so the text is the title plus six spaces.
                    Dim newtabpage As New TabPage
                    With newtabpage
                        .Tag = TagBotao
                        .Name = TagBotao
                        .BackColor = Color.White
                        .Text = cTitulo & cTituloExtra & cCompExtra & "      "
                        If cTitulo.ToLower = "dropbox" Then
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "dropbox")
                        ElseIf cTitulo.ToLower = "google drive" Then
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "google")
                        ElseIf cTitulo.ToLower = "onedrive" Then
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "onedrive")
                        ElseIf cTitulo.ToLower = "mega" Then
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "mega")
                        ElseIf cTitulo.ToLower = "amazon" Then
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "amazon")
                        Else
                            imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "closewindow2")
                        End If
                        .ImageKey = imagem
                        .ImageIndex = imagem
                        .BorderStyle = BorderStyle.None
                        .Padding = New Padding(0, 2, 0, 2)
                        .Refresh()
                    End With

                    FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                    FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                    FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
                    FrmTelaInicial.Propriedades.Visible = False
                Else
                    ' Other types must answer a ping; the stored address is then loaded in a
                    ' WebBrowser on a new tab and the access is recorded. An unreachable address
                    ' only shows a message, and no tab is added.
                    Dim lOnline = PingOnline(cEndereco, 0)
                    If lOnline = True Then
                        If MostrarEnderecoGuia Then
                            cCompExtra = " - " & _Endereco & ": " & cEndereco
                        End If
                        If MostrarLocalizacaoTitulo Then
                            cTituloExtra = " - " & _Localizacao & ": " & cLocalizacao
                        End If
                        Dim myWeb As New WebBrowser
                        'Adicionando TABPAGE para Adicionar o Webbrowser de acesso ao endereço do equipamento
                        Dim newtabpage As New TabPage
                        With newtabpage
                            .Tag = TagBotao
                            .Name = TagBotao
                            .BackColor = Color.White
                            .Text = cTitulo & cTituloExtra & cCompExtra & "      "
                            If cTitulo.ToLower = "dropbox" Then
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "dropbox")
                            ElseIf cTitulo.ToLower = "google drive" Then
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "google")
                            ElseIf cTitulo.ToLower = "onedrive" Then
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "onedrive")
                            ElseIf cTitulo.ToLower = "mega" Then
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "mega")
                            ElseIf cTitulo.ToLower = "amazon" Then
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "amazon")
                            Else
                                imagem = CodigoImagem(FrmTelaInicial.ListaImagens16x16, "closewindow2")
                            End If
                            .ImageKey = imagem
                            .ImageIndex = imagem
                            .BorderStyle = BorderStyle.None
                            .Padding = New Padding(0, 2, 0, 2)
                            .Refresh()
                        End With

                        FrmTelaInicial.ControleTab.Controls.Add(newtabpage)
                        FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                        FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
                        FrmTelaInicial.Propriedades.Visible = False

                        ' Setting Parent to the main form first is overridden when the browser is
                        ' added to the tab, which becomes its parent.
                        myWeb.Parent = FrmTelaInicial
                        myWeb.Location = New Point(0, 1)
                        myWeb.Dock = DockStyle.Fill
                        newtabpage.Controls.Add(myWeb)
                        myWeb.Navigate(cEndereco)

                        ReceberDadosAcessos(cCodigo, _Conectando)
                        If SalvarUltimasConexoes(cCodigo) Then FrmTelaInicial.ListarUltimasConexoes()
                        FrmTelaInicial.ControleTab.Visible = True
                        If FechaListaDispositivos = True Then
                            FrmTelaInicial.FecharMenuDispositivos(0, False)
                            FrmTelaInicial.FecharMenuDispositivos(1, False)
                        End If

                    Else
                        Funcoes.TelaMensagem(FrmTelaInicial, "|ConnectDevice|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _NaoHaConexaoEndereco & " " & cEndereco & "!", False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
                    End If
                End If
            End While
            drdispositivos.Close()
            nConexao.Close()
        End If

        ' Runs for every branch that reaches the end and hides the connection panel when no tab is
        ' left, e.g. after an unreachable web device with no other tabs open.
        If FrmTelaInicial.ControleTab.TabPages.Count = 0 Then
            FrmTelaInicial.PainelConexoes.Visible = False
        End If

        FrmTelaInicial.UseWaitCursor = False
        FrmTelaInicial.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both hover handlers keep the border width at 0, so the flat button shows no border on enter
    ''' or on leave.
    ''' </summary>
    Private Sub BtnDetalhesMouseOver(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        obj.FlatAppearance.BorderSize = 0
    End Sub
    Private Sub BtnDetalhesMouseOut(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        obj.FlatAppearance.BorderSize = 0
    End Sub
    ''' <summary>
    ''' Draws a rectangle with a transparent pen inside the button, which leaves its look unchanged.
    ''' </summary>
    Private Sub BtnDetalhesPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim obj As Button = sender
        Using borderPen As Pen = New Pen(Color.Transparent)
            e.Graphics.DrawRectangle(borderPen, 1, 1, obj.Width - 3, obj.Height - 3)
        End Using
    End Sub
    ''' <summary>
    ''' Opens the matching form in "alterar" mode for tags "10006TIPO#id" from a session tab's bar
    ''' or menu. The type comparison uses ToLower, so "COMPUTADORES" picks FrmComputadores. Other
    ''' types do nothing.
    ''' </summary>
    Private Sub BtnDetalhesClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        ' The Integer declaration converts the id and throws for a non-numeric value; no Catch
        ' surrounds it here.
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nflag As Boolean = False
        If sIdItem.ToLower = "impressoras" Then

            Dim NewFrmImpress As New FrmImpressoras
            With NewFrmImpress
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "dispositivos" Then

            Dim NewFrmDisp As New FrmDispositivos
            With NewFrmDisp
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        ElseIf sIdItem.ToLower = "computadores" Then
            Dim newFrmComputadores As New FrmComputadores
            With newFrmComputadores
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = sTipoDispositivo
                .Timer1.Enabled = True
                .ShowDialog()
            End With
        Else
        End If

    End Sub
    ''' <summary>
    ''' Asks for confirmation, closes the device's tab and reconnects the device with the
    ''' full-screen choice stored in the Tag.
    ''' </summary>
    Private Sub BtnReconectarClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        ' For "10007COMPUTADORES#15#true", sIdItem is "COMPUTADORES", sTipoDispositivo "15#true",
        ' nCodigoGrupo "15" and sTelaFull "true", so the device is reopened full screen. This
        ' relies on the type containing no '#'.
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As String = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim nCodigoGrupo As String = Mid(sTipoDispositivo, 1, InStr(sTipoDispositivo, "#", CompareMethod.Text) - 1)
        Dim sTitulo As String = sIdItem & "#" & nCodigoGrupo
        Dim sTelaFull As String = Mid(sTipoDispositivo, InStr(sTipoDispositivo, "#", CompareMethod.Text) + 1, Len(sTipoDispositivo))
        Dim lTelaCheia As Boolean = IIf(sTelaFull.ToLower = "true", True, False)

        Dim lAbaAberta As Boolean = False
        If Funcoes.TelaMensagem(FrmTelaInicial, "|Reconnected|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _DesejaReconectar, True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK Then
            For nCont = 0 To FrmTelaInicial.ControleTab.TabPages.Count - 1
                ' The tab Tag is compared with "TIPO#id" upper-cased, e.g. "COMPUTADORES#15"
                ' against "computadores#15"; under Option Compare Text this comparison ignores
                ' case.
                If sTitulo.ToUpper = FrmTelaInicial.ControleTab.TabPages(nCont).Tag Then
                    ' Exit For follows the removal at once, so the shifted tab indexes are never
                    ' read.
                    FrmTelaInicial.ControleTab.TabPages.RemoveAt(nCont)
                    Exit For
                End If
            Next
            If lAbaAberta = False Then
                ' ConectarDispositivo gets the id and the upper-case "TIPO#id" as TagBotao, so the
                ' reopened tab carries the upper-case Tag.
                ConectarDispositivo(nCodigoGrupo, sTitulo, False, 0, lTelaCheia, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, disconnects and removes the selected tab when the button's "TIPO#id"
    ''' contains that tab's Tag, ignoring case. Button "10118COMPUTADORES#15" and tab Tag
    ''' "computadores#15" match. It acts on the RDP field, the session most recently created by
    ''' ConectarDispositivo, and removes the tab only if that session reports Connected as 1.
    ''' </summary>
    Private Sub BtnLogoffClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim lboll As Boolean = False
        ' The question names the selected tab, and that same selected tab's Tag is the one tested
        ' below.
        If Funcoes.TelaMensagem(FrmTelaInicial, "|LogOff|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _FecharEstaJanela & " " & FrmTelaInicial.ControleTab.SelectedTab.Text & " ?", True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK Then
            Dim ctagpage As String = FrmTelaInicial.ControleTab.SelectedTab.Tag
            For nCont = 0 To FrmTelaInicial.ControleTab.TabPages.Count - 1
                Dim cTitulo = sIdItem & "#" & sTipoDispositivo
                If cTitulo.ToUpper.Contains(ctagpage.ToUpper) = True Then
                    If RDP.Connected.ToString = "1" Then

                        RDP.DisconnectedText = "Fechando..."
                        RDP.Disconnect()
                        RemoverTab(FrmTelaInicial.ControleTab, cTitulo)
                        If FrmTelaInicial.ControleTab.TabCount = 0 Then
                            FrmTelaInicial.PainelConexoes.Visible = False
                        End If
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same confirmation and tag test as BtnLogoffClick, but the tab is removed whether or not the
    ''' session is connected, and TimerVerificaTabs is started afterwards.
    ''' </summary>
    Private Sub BtnFecharClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim obj As Button = sender
        Dim cTag As String = obj.Tag
        Dim sIdItem As String = Mid(cTag, 6, InStr(cTag, "#", CompareMethod.Text) - 6)
        Dim sTipoDispositivo As Integer = Mid(cTag, InStr(cTag, "#", CompareMethod.Text) + 1, Len(cTag))
        Dim lboll As Boolean = False
        If Funcoes.TelaMensagem(FrmTelaInicial, "|CloseDevice|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _FecharEstaJanela & " " & FrmTelaInicial.ControleTab.SelectedTab.Text & " ?", True, True, "", My.Resources.ajuda, 314, 153, "finalizar") = Windows.Forms.DialogResult.OK Then
            Dim ctagpage As String = FrmTelaInicial.ControleTab.SelectedTab.Tag
            For nCont = 0 To FrmTelaInicial.ControleTab.TabPages.Count - 1
                Dim cTitulo = sIdItem & "#" & sTipoDispositivo
                If cTitulo.ToUpper.Contains(ctagpage.ToUpper) = True Then
                    ' Connected is 1 for an active session; only then is the RDP field
                    ' disconnected before the tab is removed.
                    If RDP.Connected.ToString = "1" Then

                        RDP.DisconnectedText = "Fechando"
                        RDP.Disconnect()
                    End If
                    RemoverTab(FrmTelaInicial.ControleTab, cTitulo)
                    FrmTelaInicial.TimerVerificaTabs.Enabled = True 'ativando temporizador para redefinir as guias das conexões rdp
                    If FrmTelaInicial.ControleTab.TabCount = 0 Then
                        FrmTelaInicial.PainelConexoes.Visible = False
                    End If
                    Exit For

                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens a device by numeric id, like the equipment branch of ConectarDispositivo with fewer
    ''' options. Computers get a remote desktop session in a new tab; other types get a WebBrowser
    ''' after a ping. The tab's Tag is the trimmed lower-case type plus id, so the open-tab check
    ''' finds it next time, and an open tab stops any type here. Errors are logged and shown.
    ''' </summary>
    Public Sub ChamaConexao(ByVal Codigo As String, ByVal Dispositivo As String, Optional ByVal lOrigem As Boolean = False, Optional ByVal IndiceTab As Integer = 0)
        FrmTelaInicial.ControleTab.Visible = True
        curScreen = Screen.PrimaryScreen
        AlturaArea = curScreen.WorkingArea.Height
        LarguraArea = curScreen.WorkingArea.Width
        Try
            Dim cCompExtra As String = ""
            Dim cTituloExtra As String = ""

            Dim nConexao As New OleDb.OleDbConnection(CONNECTION_STRING)

            Dim sSQL As String = ""

            nConexao.Open()

            sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = ?"
            Dim cmddispositivos As New OleDb.OleDbCommand(sSQL, nConexao)
            ' CInt(Codigo) throws for a non-numeric id; here that lands in the method's Catch and
            ' is shown as a message.
            cmddispositivos.Parameters.AddWithValue("?", CInt(Codigo))
            Dim drdispositivos As OleDbDataReader = cmddispositivos.ExecuteReader
            While drdispositivos.Read
                Dim cCodigo As String = drdispositivos("id").ToString
                Dim cTitulo As String = drdispositivos("titulo").ToString
                Dim cLocalizacao As String = drdispositivos("localizacao").ToString
                Dim ctipo As String = drdispositivos("tipo").ToString
                Dim cEndereco As String = drdispositivos("endereco").ToString
                Dim csenha As String = Encriptacao.DecryptData(drdispositivos("senha").ToString)
                Dim crdpport As String = drdispositivos("portardp").ToString
                Dim cusuario As String = drdispositivos("usuario").ToString
                Dim cdominio As String = drdispositivos("dominio").ToString
                Dim cMinhaAreaTrabalho As Boolean = IIf(drdispositivos("areatrabalho").ToString = "1", True, False)
                Dim cImpressoras As Boolean = IIf(drdispositivos("impressoras").ToString = "1", True, False)
                Dim cDiscos As Boolean = IIf(drdispositivos("discos").ToString = "1", True, False)
                Dim cDispositivos As Boolean = IIf(drdispositivos("dispositivos").ToString = "1", True, False)
                Dim cPortas As Boolean = IIf(drdispositivos("portas").ToString = "1", True, False)
                Dim lSmartCards As Boolean = IIf(drdispositivos("smartcards").ToString = "1", True, False)
                Dim nImagem As Integer = 0
                If Not IsDBNull(drdispositivos("imagem")) = True Then
                    nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, drdispositivos("imagem"))

                End If
                If ctipo.ToLower.Contains("impress") = True Then
                    If PingOnline(cEndereco, 0) = True Then
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora1")
                    Else
                        nImagem = CodigoImagem(FrmTelaInicial.ListaImagens24x24, "impressora2")
                    End If
                End If
                Dim nAutentica As Integer = 0
                If IsDBNull(drdispositivos("autentica")) = False Then
                    nAutentica = drdispositivos("autentica")
                End If
                Dim nAudio As Integer = 0
                If IsDBNull(drdispositivos("audio")) = False Then
                    nAudio = drdispositivos("audio")
                End If
                Dim nCor As Integer = 0
                If IsDBNull(drdispositivos("cor")) = False Then
                    nCor = drdispositivos("cor")
                End If

                Dim lAbaAberta As Boolean = False
                If lOrigem = False Then 'conexões offline não tem aba aberta, cancela a busca e reconexão não bloqueada.
                    For Each opitem As Control In FrmTelaInicial.ControleTab.TabPages
                        If opitem.Tag = ctipo.ToLower.Trim & "#" & cCodigo Then
                            lAbaAberta = True
                        End If
                    Next
                End If

                ' Any type stops here when its tab is open, whereas ConectarDispositivo stops only
                ' computers.
                If lAbaAberta = True Then
                    Exit Sub
                End If
                If ctipo.ToLower = "computadores" Then
                    ' This RDP is a local variable of another client version and hides the module
                    ' field, so RDP_Disconnected and the log-off and close handlers do not reach
                    ' this session.
                    Dim RDP As AxMSTSCLib.AxMsRdpClient5NotSafeForScripting = Nothing
                    RDP = New AxMSTSCLib.AxMsRdpClient5NotSafeForScripting
                    RDP.CreateControl()
                    While RDP.Created = False
                        Application.DoEvents()
                    End While
                    RDP.BeginInit()
                    RDP.Name = "rdp" & ctipo.ToLower.Trim & "_" & cCodigo
                    RDP.TabIndex = 0
                    RDP.Location = New Point(0, 0)
                    RDP.AllowDrop = True
                    Dim newtabpage As New TabPage
                    If MostrarEnderecoGuia Then
                        cCompExtra = " - " & _Endereco & ": " & cEndereco
                    End If
                    If MostrarLocalizacaoTitulo Then
                        cTituloExtra = " - " & _Localizacao & ": " & cLocalizacao
                    End If
                    newtabpage.Text = cTitulo & cTituloExtra & cCompExtra & "      "
                    newtabpage.Tag = ctipo.ToLower.Trim & "#" & cCodigo
                    newtabpage.BorderStyle = BorderStyle.None
                    newtabpage.BackColor = Color.White
                    newtabpage.ImageKey = nImagem
                    newtabpage.ImageIndex = nImagem

                    FrmTelaInicial.ControleTab.ImageList = FrmTelaInicial.ListaImagens16x16
                    FrmTelaInicial.ControleTab.TabPages.Add(newtabpage)
                    FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                    RDP.Parent = newtabpage
                    RDP.Width = FrmTelaInicial.ControleTab.Width - 10
                    RDP.Height = FrmTelaInicial.ControleTab.Height - 40
                    RDP.Dock = DockStyle.Fill
                    newtabpage.Controls.Add(RDP)

                    RDP.EndInit()

                    RDP.ConnectedStatusText = _Conectado
                    RDP.DisconnectedText = _Desconectado
                    '<-----------------------------------RDP SETTINGS------------------------------>
                    If crdpport <> "" Or Val(crdpport) > 0 Then
                        RDP.AdvancedSettings2.RDPPort = crdpport
                    End If
                    RDP.AdvancedSettings2.GrabFocusOnConnect = True
                    RDP.AdvancedSettings2.DisableCtrlAltDel = 0
                    RDP.AdvancedSettings2.DisplayConnectionBar = True
                    ' PublicMode is False here, unlike in ConectarDispositivo, and the password is
                    ' assigned even when it is blank.
                    RDP.AdvancedSettings2.PublicMode = False
                    RDP.AdvancedSettings2.AuthenticationLevel = nAutentica '2 para aviso de confiança
                    RDP.AdvancedSettings2.EnableCredSspSupport = True
                    RDP.AdvancedSettings2.ClearTextPassword = csenha
                    RDP.AdvancedSettings2.EnableAutoReconnect = True
                    RDP.AdvancedSettings2.DisableRdpdr = 0
                    RDP.AdvancedSettings2.RedirectClipboard = cMinhaAreaTrabalho
                    RDP.AdvancedSettings2.RedirectPrinters = cImpressoras
                    RDP.AdvancedSettings2.RedirectDevices = cDispositivos
                    RDP.AdvancedSettings2.RedirectDrives = cDiscos
                    RDP.AdvancedSettings2.RedirectPorts = cPortas
                    RDP.AdvancedSettings2.RedirectPOSDevices = True
                    RDP.AdvancedSettings2.RedirectSmartCards = lSmartCards
                    RDP.AdvancedSettings2.SmartSizing = False


                    RDP.AdvancedSettings2.keepAliveInterval = 60000 'intervalo de tempo entre 'KeepAlive' em milisegundos (60000 = 1 minuto)
                    RDP.ColorDepth = nCor
                    RDP.SecuredSettings2.AudioRedirectionMode = nAudio

                    RDP.Server = cEndereco
                    RDP.UserName = cusuario
                    RDP.Domain = cdominio


                    ' Same size rules as ConectarDispositivo without the TelaFull option;
                    ' MinhaAreaTrabalho "1" takes 40 and 160 pixels off the main form instead,
                    ' e.g. 1600 by 900 gives 1560 by 740.
                    If drdispositivos("MinhaAreaTrabalho").ToString = "1" Then
                        RDP.DesktopWidth = FrmTelaInicial.Width - 40
                        RDP.DesktopHeight = FrmTelaInicial.Height - 160
                    Else
                        If drdispositivos("telacheia").ToString = "1" Then
                            If drdispositivos("FullRDP").ToString = "1" Then
                                RDP.FullScreenTitle = FrmTelaInicial.Text
                                RDP.FullScreen = True
                                RDP.DesktopWidth = LarguraArea
                                RDP.DesktopHeight = AlturaArea
                            Else
                                RDP.DesktopWidth = FrmTelaInicial.Width
                                RDP.DesktopHeight = FrmTelaInicial.Height
                            End If
                        Else
                            If IsDBNull(drdispositivos("altura")) = True Then
                                RDP.DesktopHeight = RDP.Height
                            Else
                                If drdispositivos("altura") <= AlturaArea Then
                                    RDP.DesktopHeight = drdispositivos("altura")
                                Else
                                    RDP.DesktopHeight = AlturaArea
                                End If
                            End If
                            If IsDBNull(drdispositivos("largura")) = True Then
                                RDP.DesktopWidth = RDP.Width
                            Else
                                If drdispositivos("largura") <= LarguraArea Then
                                    RDP.DesktopWidth = drdispositivos("largura")
                                Else
                                    RDP.DesktopWidth = LarguraArea
                                End If
                            End If
                        End If
                    End If

                    RDP.Connect()

                    ' Connected "0" right after Connect jumps to fim, skipping the access record
                    ' and the device-panel collapse for this row.
                    If RDP.Connected.ToString = "0" Then
                        GoTo fim
                    Else
                        ReceberDadosAcessos(cCodigo, _Conectando)
                    End If

                Else

                    Dim lOnline = PingOnline(cEndereco, 0)

                    If lOnline = True Then
                        If MostrarEnderecoGuia Then
                            cCompExtra = " - " & _Endereco & ": " & cEndereco
                        End If
                        If MostrarLocalizacaoTitulo Then
                            cTituloExtra = " - " & _Localizacao & ": " & cLocalizacao
                        End If

                        Dim myWeb As New WebBrowser

                        'Adicionando TABPAGE para Adicionar o Webbrowser de acesso ao endereço do equipamento
                        Dim newtabpage As New TabPage
                        If MostrarEnderecoGuia Then
                            cCompExtra = " - " & _Endereco & ": " & cEndereco
                        End If
                        If MostrarLocalizacaoTitulo Then
                            cTituloExtra = " - " & _Localizacao & ": " & cLocalizacao
                        End If
                        newtabpage.Text = cTitulo & cTituloExtra & cCompExtra & "      "
                        newtabpage.Tag = ctipo.ToLower.Trim & "#" & cCodigo
                        newtabpage.BackColor = Color.FromArgb(240, 240, 240)
                        newtabpage.ImageKey = nImagem
                        newtabpage.ImageIndex = nImagem
                        newtabpage.BorderStyle = BorderStyle.None

                        myWeb.Parent = FrmTelaInicial
                        myWeb.Location = New Point(0, 1)
                        myWeb.Dock = DockStyle.Fill

                        FrmTelaInicial.ControleTab.TabPages.Add(newtabpage)

                        newtabpage.Controls.Add(myWeb)
                        myWeb.Navigate(cEndereco)
                        FrmTelaInicial.ControleTab.SelectedTab = newtabpage
                        ReceberDadosAcessos(cCodigo, _Conectando)
                    Else
                        Funcoes.TelaMensagem(FrmTelaInicial, "|ConnectCall|" & LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _NaoHaConexaoEndereco & " " & cEndereco & "!", False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
                    End If
                End If
                ' With FechaListaDispositivos set, the device panel is collapsed by hand to a
                ' 16-pixel strip with the tree, menu and splitter hidden, instead of through
                ' FecharMenuDispositivos.
                If FechaListaDispositivos = True Then
                    FrmTelaInicial.PicListaMenu.Image = My.Resources.arrow_right
                    FrmTelaInicial.PicListaMenuBottom.Image = FrmTelaInicial.PicListaMenu.Image
                    FrmTelaInicial.PicListaMenu.BackColor = Color.Transparent
                    FrmTelaInicial.PicListaMenuBottom.BackColor = FrmTelaInicial.PicListaMenu.BackColor
                    FrmTelaInicial.PainelDispositivos.Width = 16
                    FrmTelaInicial.TreeView1.Visible = False
                    FrmTelaInicial.PainelMenu1.Visible = False
                    FrmTelaInicial.Splitter1.Visible = False
                    FrmTelaInicial.Splitter1.Visible = False
                End If
' fim marks the end of the loop body, so the jump moves on to the next row, if any.
fim:
            End While
            drdispositivos.Close()
            nConexao.Close()
        Catch ex As Exception
            Logerrors(ex)
            Funcoes.TelaMensagem(FrmTelaInicial, "|ConnectCall|" & _OcorreuErro, ex.Message, False, True, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
        End Try
        If FrmTelaInicial.ControleTab.TabPages.Count = 0 Then
            FrmTelaInicial.PainelConexoes.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Returns True when the trimmed name resolves through DNS, and False for an empty name or any
    ''' lookup error, which is logged. The wait cursor is shown during the lookup and reset on both
    ''' paths, so callers find the default cursor afterwards. A name such as "srv01" that DNS cannot
    ''' resolve raises an exception and gives False.
    ''' </summary>
    Public Function LocalizarServidor(ByVal Servidor As String) As Boolean
        Dim result As Boolean = False
        Try
            FrmTelaInicial.UseWaitCursor = True
            FrmTelaInicial.Cursor = Cursors.WaitCursor
            Dim strComputer As String = Servidor.Trim
            If strComputer <> "" Then
                ' Only success of the lookup matters; the address list itself is not used.
                Dim ipAddresses = Net.Dns.GetHostEntry(strComputer).AddressList
                result = True
            End If
            FrmTelaInicial.UseWaitCursor = False
            FrmTelaInicial.Cursor = Cursors.Default
        Catch ex As Exception
            Logerrors(ex)
            FrmTelaInicial.UseWaitCursor = False
            FrmTelaInicial.Cursor = Cursors.Default
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Walks the tree depth first from Nodes, selecting, focusing and expanding a node whose Tag
    ''' equals SearchText ignoring case. Exit For leaves only the current level, so the caller's
    ''' loop goes on with later siblings and a later match can replace the selection. Every visited
    ''' node needs a string Tag, because ToLower is called on it.
    ''' </summary>
    Public Sub Findnode(ByVal tv As TreeView, ByVal SearchText As String, ByVal Nodes As TreeNodeCollection)
        For Each node As TreeNode In Nodes
            If node.Tag.ToLower = SearchText.ToLower Then
                tv.SelectedNode = node
                tv.Focus()
                tv.SelectedNode.Expand()
                Exit For
            Else
                Findnode(tv, SearchText, node.Nodes)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the six cloud flags from My.Settings into the globals that AbrirConexaoGrupo reads to
    ''' show or hide provider buttons, so a change appears only in cloud panels built after this
    ''' runs. On an error it logs and keeps whatever flags were copied before the failure.
    ''' </summary>
    Public Sub ValidarLicencaCloud()
        Try
            lCloudMega = My.Settings.CloudMega
            lCloudGoogle = My.Settings.CloudGoogle
            lCloudAmazon = My.Settings.CloudAmazon
            lCloudDropbox = My.Settings.CloudDropbox
            lCloudSYBEVAN = My.Settings.CloudSYBEVAN
            lCloudOneDrive = My.Settings.CloudOneDrive
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub
End Module
