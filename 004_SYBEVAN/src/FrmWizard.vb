' Runs a three-option wizard for adding remote connections: a manual new entry, a bulk import from
' a semicolon-separated file into the equipamentos table, or picking a computer found through the
' WinNT directory provider. The radio buttons only change the layout, while btnAvancar2 (also
' triggered by btnAvancar) reads which option is checked and carries it out. Directory browsing
' goes from ListaComputadores (domains into ListBox1) to ListBox1_SelectedIndexChanged (computers
' into ListView1), whose two columns the last step reads back. The shared flag lSalvarComputador
' is cleared on Load and checked on closing to decide the DialogResult. Option Compare Text makes
' the `=` string comparisons here case-insensitive.
Option Compare Text

Public Class FrmWizard

    ''' <summary>
    ''' Instanciar Objeto para criptografar Senhas
    ''' </summary>
    ''' <remarks></remarks>
    Private Encriptacao As New Cryptografia("CHAVE_CRIPTOGRAFIA_AQUI")

    Private storedx As Integer
    Private storedy As Integer

    ''' <summary>
    ''' Traduzir os formulários de acordo com o XML
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub TraduzirFormularios()
        ' Copies the current language strings from Idiomas onto the radio buttons, labels, buttons
        ' and tooltips; the Load handler separately runs TraduzirXML over the whole form.
        rbConexao1.Text = Idiomas._EntreNomeNovaConexao
        rbConexao2.Text = Idiomas._SelecioneArquivoCSV
        rbConexao3.Text = Idiomas._ImportarActiveDirectory
        lblDominio.Text = Idiomas._Dominio
        Me.Text = Idiomas._NovaConexaoRemota
        lblSufixo.Text = Idiomas._SufixoComputador
        btnFiltrar.Text = Idiomas._Filtrar
        'Traduzir ToolTip
        MyToolTip.SetToolTip(Me.btnListaComputadores, Idiomas._ListaComputadores)
        MyToolTip.SetToolTip(Me.picProcurar, Idiomas._Procurar)
        MyToolTip.SetToolTip(Me.btnAvancar, Idiomas._Avancar)
        lblArquivo.Text = Idiomas._Arquivo
        btnProcurar.Text = Idiomas._Procurar
    End Sub

#Region "Eventos Formulário"

    ''' <summary>
    ''' Evento Load Formulário
    ''' </summary>
    ''' <param name="sender">sender</param>
    ''' <param name="e">e</param>
    ''' <remarks></remarks>
    Private Sub FrmWizard_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Botões
        themes.ThemeBotoes(btnProcurar, True)
        themes.ThemeBotoes(btnFiltrar, True)

        'Atribuir False sem nenhum computador inserido
        lSalvarComputador = False
        'Idiomas
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "wizard", Me)
        'Desabilitar controles
        TextBox3.Enabled = False
        ' The search box and search icon start disabled; ListaComputadores enables them only after
        ' it has listed at least one domain or matching computer.
        picProcurar.Enabled = False
        'Configurar visão do formulário
        rbConexao3.Top = 50
        ' Starts in the layout of the first option, with both option panels hidden and the third
        ' radio button at Top 50, the same state RbConexao1_CheckedChanged sets.
        Panel5.Visible = False
        Panel4.Visible = False
        'Verificar se existe registro para soliciar registro
        If Not VerificaRegistroSoftwareComercial(Licensas.Registrado) Then
            rbConexao2.Enabled = False
            rbConexao3.Enabled = False
            LabelLinkRegistro.Visible = True
        Else
            LabelLinkRegistro.Visible = False
        End If
    End Sub

    Private Sub RbConexao1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbConexao1.CheckedChanged
        rbConexao3.Top = 50
        Panel5.Visible = False
        Panel4.Visible = False
    End Sub

    Private Sub RbConexao2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbConexao2.CheckedChanged
        ' The second option shows Panel5 and puts focus on TextBox1, the file path box, and moves
        ' the third radio button down to 104 so it sits below that panel.
        rbConexao3.Top = 104
        Panel5.Visible = True
        Panel4.Visible = False
        TextBox1.Focus()
    End Sub

    Private Sub RbConexao3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbConexao3.CheckedChanged
        ' The third option hides Panel5, so its radio button returns to 50, and shows Panel4
        ' directly under it at Top 70 with focus on the domain box TextBox2.
        rbConexao3.Top = 50
        Panel4.Top = 70
        Panel5.Visible = False
        Panel4.Visible = True
        TextBox2.Focus()
    End Sub

    Private Sub BtnProcurar_Click(sender As System.Object, e As System.EventArgs) Handles btnProcurar.Click
        ' The chosen path is copied only when the dialog returns OK; cancelling keeps whatever
        ' TextBox1 already held.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub BtnListaComputadores_Click(sender As Object, e As System.EventArgs) Handles btnListaComputadores.Click
        ' An empty second argument means no name filter; if TextBox2 is also empty,
        ' ListaComputadores lists domains rather than computers.
        Call ListaComputadores(TextBox2.Text.Trim, "")
    End Sub

    Private Sub PicProcurar_Click(sender As Object, e As System.EventArgs) Handles picProcurar.Click
        ' Selects the first item whose text contains the TextBox3 text, ignoring case, and scrolls
        ' to it; Index is counted by hand because For Each gives no position. With items "SRV01"
        ' and "PC02" and text "pc", the loop stops at Index 1. An empty search text matches the
        ' first item.
        Dim Index As Integer = 0
        For Each Item As ListViewItem In ListView1.Items
            If Item.Text.ToLower.Contains(TextBox3.Text.ToLower) Then
                ListView1.Items.Item(Index).Selected = True
                ListView1.Focus()
                ListView1.SelectedItems(0).EnsureVisible()
                Exit For
            End If
            Index += 1
        Next
    End Sub

    Private Sub BtnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        ' Same as listing, but passes TextBox3 as a substring filter on computer names.
        Call ListaComputadores(TextBox2.Text.Trim, TextBox3.Text.Trim)
    End Sub

    Private Sub BtnAvancar_Click(sender As Object, e As EventArgs) Handles btnAvancar.Click
        ' Forwards to btnAvancar2 so both buttons run the same wizard step.
        btnAvancar2.PerformClick()
    End Sub

    Private Sub ListaComputadores(ByVal Dominio As String, ByVal Texto As String)
        ' The wait cursor is reset after the Try block, which is reached both on success and after
        ' the Catch has reported an error.
        Me.UseWaitCursor = True
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim Child As DirectoryServices.DirectoryEntry
            Dim objRoot As DirectoryServices.DirectoryEntry
            'Montar a estrutura do Listview
            ListView1.Items.Clear()
            ' Columns are rebuilt on every call: name first, domain second, which is the
            ' SubItems(1) that BtnAvancar2_Click reads.
            ListView1.Columns.Clear()
            ListView1.Columns.Add(Idiomas._Nome, 120, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._Dominio, 120, HorizontalAlignment.Left)

            ' An empty domain enumerates the domains visible to the WinNT: root into ListBox1;
            ' choosing one there fills ListView1 through ListBox1_SelectedIndexChanged.
            If Dominio = "" Then
                Dim myDomain As New DirectoryServices.DirectoryEntry("WinNT:")
                For Each Child In myDomain.Children
                    ListBox1.Items.Add(Child.Name)
                Next
                If ListBox1.Items.Count > 0 Then
                    TextBox3.Enabled = True
                    picProcurar.Enabled = True
                    TextBox3.Focus()
                End If
            Else
                'Inserir os Items
                objRoot = New DirectoryServices.DirectoryEntry
                objRoot.Path = "WinNT://" & Dominio
                ListView1.Items.Clear()
                ' TextBox3 is disabled before the loop and re-enabled on the first added item, so
                ' afterwards its Enabled state tells whether anything matched.
                TextBox3.Enabled = False
                ' A non-empty Texto keeps only names containing it, ignoring case: with "srv",
                ' "SRV-DB01" is listed and "PC07" is not.
                If Not Texto.Trim = "" Then
                    For Each Child In objRoot.Children
                        If (Child.SchemaClassName.ToLower.Contains("computer")) Or (Child.SchemaClassName.ToLower.Contains("computador")) Then
                            If Child.Name.ToLower.Contains(Texto.ToLower) Then
                                Dim myItem As ListViewItem = ListView1.Items.Add(Child.Name.ToString, 0)
                                myItem.SubItems.Add(Dominio.ToLower)
                                TextBox3.Enabled = True
                                picProcurar.Enabled = True
                            End If
                        End If
                        ' Each child entry is disposed once examined, whether or not it was added.
                        Child.Dispose()
                    Next
                    If TextBox3.Enabled Then
                        TextBox3.Focus()
                    End If
                Else
                    ' Without a filter text, every computer in the domain is listed.
                    For Each Child In objRoot.Children
                        If (Child.SchemaClassName.ToLower.Contains("computer")) Or (Child.SchemaClassName.ToLower.Contains("computador")) Then
                            Dim myItem As ListViewItem = ListView1.Items.Add(Child.Name.ToString, 0)
                            myItem.SubItems.Add(Dominio.ToLower)
                            TextBox3.Enabled = True
                            picProcurar.Enabled = True
                        End If
                        Child.Dispose()
                    Next
                    If TextBox3.Enabled Then
                        TextBox3.Focus()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any directory failure, such as an unreachable domain, is logged and shown in the
            ' translated error popup.
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
        Me.Cursor = Cursors.Arrow
        Me.UseWaitCursor = False
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        'Ao selecionar um dominio do ListBox1
        Try
            ' Choosing a domain copies it into TextBox2, so later list and filter clicks query the
            ' same domain, then refills ListView1 with its computers.
            Me.UseWaitCursor = True
            Me.Cursor = Cursors.WaitCursor
            Dim dominio As String = ListBox1.Text.Trim
            Dim servidor As String = TextBox3.Text.Trim
            Dim Child As DirectoryServices.DirectoryEntry
            TextBox2.Text = dominio
            'Inserir os Items
            Dim objRoot = New DirectoryServices.DirectoryEntry
            objRoot.Path = "WinNT://" & dominio
            ListView1.Items.Clear()
            ' An empty TextBox3 lists every computer; otherwise only names containing its text,
            ' ignoring case, are kept, using the same schema-class test as ListaComputadores.
            If servidor = "" Then
                For Each Child In objRoot.Children
                    If (Child.SchemaClassName.ToLower.Contains("computer")) Or (Child.SchemaClassName.ToLower.Contains("computador")) Then
                        Dim myItem As ListViewItem = ListView1.Items.Add(Child.Name.ToString, 0)
                        myItem.SubItems.Add(dominio.ToLower)
                    End If
                    Child.Dispose()
                Next
            Else
                For Each Child In objRoot.Children
                    If (Child.SchemaClassName.ToLower.Contains("computer")) Or (Child.SchemaClassName.ToLower.Contains("computador")) Then
                        If Child.Name.ToLower.Contains(servidor.ToLower) Then
                            Dim myItem As ListViewItem = ListView1.Items.Add(Child.Name.ToString, 0)
                            myItem.SubItems.Add(dominio.ToLower)
                        End If
                    End If
                    Child.Dispose()
                Next
            End If
            Me.Cursor = Cursors.Arrow
            Me.UseWaitCursor = False
        Catch ex As Exception
            ' The cursor is reset here as well because the normal reset above is skipped when an
            ' exception is thrown.
            Me.Cursor = Cursors.Arrow
            Me.UseWaitCursor = False
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first item whose own text or any subitem text equals query exactly;
    ''' String.Equals is ordinal and case-sensitive, unaffected by Option Compare Text. Returns
    ''' Nothing when no item matches.
    ''' </summary>
    Private Function GetListItemByName(ByVal query As String) As ListViewItem

        For Each item As ListViewItem In ListView1.Items
            If item.Text.Equals(query) Then Return item
            For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
                If subItem.Text.Equals(query) Then Return item
            Next
        Next
        Return Nothing
    End Function

    Private Sub BtnAvancar2_Click(sender As Object, e As EventArgs) Handles btnAvancar2.Click
        ' The group value is read before anything else runs and is handed to the new connection
        ' form as its group.
        Dim NomeGrupo As String = lblGrupo.Text
        lblGrupo.Focus()
        'Se for nova conexão ou conexões simultâneas
        'Abrir o form de cadastro de conexões
        If rbConexao1.Checked = True Then
            ' The manual option opens FrmComputadores modally in "novo" mode with code 0, the
            ' group and the selected node, then closes the wizard once that form returns.
            Dim MeusComputadores As New FrmComputadores
            With MeusComputadores
                .btnSalvar.Enabled = False
                .btnExcluir.Enabled = False
                .lblAcao.Text = "novo"
                .lblCodigo.Text = 0
                .txtGrupo.Text = NomeGrupo
                .lblNoSelecionado.Text = lblNoSelecionado.Text
                .txtTipo.Text = "computadores"
                .ShowDialog()
            End With
            Me.Close()
        ElseIf rbConexao2.Checked = True Then
            ' linhaok starts True and any rejected line sets it False; processing continues, so
            ' accepted lines before and after a rejected one are still inserted.
            Dim linhaok As Boolean = True
            If TextBox1.Text.Trim = "" Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._InformeArquivoImportado, "erro64x64")
            ElseIf Not System.IO.File.Exists(TextBox1.Text.Trim) Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._ArquivoInformadoInvalido, "erro64x64")
            Else
                Try
                    Dim strDados As String
                    ' One connection and one command are opened once and reused for every inserted
                    ' row.
                    Dim cnn As New System.Data.OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
                    Dim cmd As New System.Data.OleDb.OleDbCommand
                    cmd.Connection = cnn
                    cmd.CommandType = CommandType.Text
                    cnn.Open()
                    'Abrir arquivo
                    Dim Arquivo As System.IO.StreamReader = IO.File.OpenText(TextBox1.Text.Trim)
                    'Loopar Linhas
                    Do While Arquivo.Peek <> -1
                        strDados = Arquivo.ReadLine()

                        ' A line must split into exactly 7 fields, which feed in order the seven ?
                        ' placeholders tipo, endereco, portardp, titulo, localizacao, dominio,
                        ' usuario, e.g. "rdp;host1;3389;Title;Room;DOM;user". A line whose first
                        ' field is "tipo" is taken as the header and skipped without failing.
                        Dim valores() As String = Split(strDados, ";", , CompareMethod.Text)
                        If valores.Length = 7 Then
                            'Verificar se o tipo está de acordo
                            If Not valores(0).ToLower = "tipo" Then
                                'Esta inserindo em um dos grupos padrão
                                If Not (String.IsNullOrWhiteSpace(lblGrupo.Text)) AndAlso IsNumeric(lblGrupo.Text) Then
                                    ' ExisteComputador is asked with the address field and the
                                    ' group; a True result skips the row and marks the import as
                                    ' failed.
                                    If ExisteComputador(valores(1), lblGrupo.Text) = False Then
                                        'Fazer Insert
                                        Dim sqlIns As String
                                        sqlIns = "INSERT INTO equipamentos (grupo,tipo,endereco,portardp,titulo,localizacao,dominio,usuario) " & _
                                                    "VALUES (" & lblGrupo.Text & ",?,?,?,?,?,?,?)"
                                        cmd.CommandText = sqlIns
                                        ' OleDb binds ? parameters by position, so the parameters
                                        ' are cleared per row and added in field order; the "?"
                                        ' names play no part.
                                        cmd.Parameters.Clear()
                                        For Each valor As String In valores
                                            cmd.Parameters.AddWithValue("?", valor)
                                        Next
                                        cmd.ExecuteNonQuery()
                                    Else
                                        linhaok = False
                                    End If
                                Else
                                    linhaok = False
                                End If
                            End If
                        Else
                            linhaok = False
                        End If
                    Loop
                    Arquivo.Close()

                    ' Success is reported only when no line was rejected: the wizard closes, a
                    ' confirmation screen is shown and DialogResult becomes OK. Otherwise an error
                    ' popup appears, while rows already inserted stay in the table.
                    If linhaok = True Then
                        Me.Close()
                        Funcoes.TelaMensagem(Me, Idiomas._Sucesso, Idiomas._ImportacaoEfetuadaSucesso & vbNewLine & vbNewLine & Idiomas._EditeDispositivosImportados, False, True, "Ok", My.Resources.confirmar24x24, 314, 153, "finalizar")
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._OcorreuErroImportacao, "erro64x64")
                    End If
                    cnn.Close()
                Catch ex As Exception
                    ErrorLogs.Logerrors(ex)
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
                End Try
            End If
        ElseIf rbConexao3.Checked = True Then
            ' Requires a focused item in ListView1, not merely a selected one, since FocusedItem
            ' supplies the server and domain below.
            If ListView1.Items.Count = 0 OrElse ListView1.FocusedItem Is Nothing Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & Idiomas._InformeUmServidor, "erro64x64")
            Else
                ' The wizard closes first, then FrmComputadores opens in "novo" mode prefilled
                ' with the focused computer's name, its domain column and the user name from
                ' GetUserName.
                Me.Close()
                Dim MeusComputadores As New FrmComputadores
                With MeusComputadores
                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False
                    .lblAcao.Text = "novo"
                    .lblCodigo.Text = 0
                    .txtGrupo.Text = NomeGrupo
                    .txtTipo.Text = "computadores"
                    .lblNoSelecionado.Text = lblNoSelecionado.Text
                    .txtServidor.Text = ListView1.Items(ListView1.FocusedItem.Index).Text
                    .txtDominio.Text = ListView1.Items(ListView1.FocusedItem.Index).SubItems(1).Text
                    .txtUsuario.Text = GetUserName()
                    .ShowDialog()
                End With
            End If
        End If
    End Sub
#End Region

    Private Sub LabelLinkRegistro_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelLinkRegistro.LinkClicked
        ' Opens the registration address in LinkParaRegistro through NavigateWebURL.
        Call NavigateWebURL(LinkParaRegistro, "default")
    End Sub

    Private Sub FrmWizard_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Every key press on the form is passed to Enter_Para_Tab.
        Call Enter_Para_Tab(e)
    End Sub

    Private Sub FrmWizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' lSalvarComputador is cleared on Load; if it is True when the wizard closes, the caller
        ' receives DialogResult OK.
        If lSalvarComputador = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
