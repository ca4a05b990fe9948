' Windows Forms browser for one Google Drive account. It lists folders in ListView1; opens,
' renames, copies, moves, uploads, downloads, trashes, restores and deletes items; and shows the
' quota and the account photo. Each Drive action opens a short-lived service from Credenciais
' inside a Using block, calls a FuncoesGoogle helper, then refreshes ListView1 through
' ListarArquivos2 for a folder or Lixeira for the trash. lblPastaAtual holds the current location:
' its Tag is the folder id ("root" at start, "" in the trash) and its Text is the display name,
' and the Text "Lixeira" puts the handlers into trash mode. Each ListView item carries the Drive
' id in Tag, the kind in Name and the web address in SubItems(4), while ToolStrip1 keeps a
' breadcrumb of folder buttons whose Tag is their own index. The first Drive listing runs on the
' first Timer1 tick, not inside Load.
Option Compare Text
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Drive.v3

Public Class FrmDrive
    ''' <summary>
    ''' Authenticated once when the form is constructed and held as Object; every handler casts it
    ''' to UserCredential before opening a DriveService, so all calls share one login.
    ''' </summary>
    Dim Credenciais = FuncoesGoogle.Autenticar()
    ''' <summary>
    ''' Last column sorted by the string or file-size comparer; -1 means none yet, so the first
    ''' click on any such column starts ascending.
    ''' </summary>
    Dim sortColumn As Integer = -1

    ''' <summary>
    ''' Fills the three quota labels and the two progress bars from cached settings. Example: total
    ''' 15000 and used 5000 give available 10000, Porc1 33.33 shown as 33 and Porc2 66.67 shown as
    ''' 67, because CInt rounds to the nearest whole number.
    ''' </summary>
    Private Sub Grafico()
        Try
            Dim gEspacoTotal As Long = My.Settings.gEspacoTotal
            Dim gEspacoUsado As Long = My.Settings.gEspacoUsado
            ' With no cached total, AtivarGoogle is tried and the settings are read again only
            ' when it returns True; otherwise the zero values go on to the arithmetic below.
            If My.Settings.gEspacoTotal <= 0 Then
                If FuncoesGoogle.AtivarGoogle() = True Then
                    gEspacoTotal = My.Settings.gEspacoTotal
                    gEspacoUsado = My.Settings.gEspacoUsado
                End If
            End If

            Dim gEspacoDisponivel As Long = (gEspacoTotal - gEspacoUsado)
            LblTotalQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & FuncoesGoogle.FormataSize(gEspacoTotal)
            LblUsedQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & FuncoesGoogle.FormataSize(gEspacoUsado)
            LblAvailableQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & FuncoesGoogle.FormataSize(gEspacoDisponivel)
            ' Floating-point division: a zero total yields NaN, CInt then throws, and the empty
            ' Catch leaves the bars unchanged while the labels above are already filled.
            Dim Porc1 As Double = (gEspacoUsado / gEspacoTotal) * 100
            Dim Porc2 As Double = (gEspacoDisponivel / gEspacoTotal) * 100
            ' Maximum is fixed at 100 so the bar values are plain percentages.
            Barra1.Maximum = 100
            Barra2.Maximum = 100
            Barra1.Value = CInt(Porc1)
            Barra2.Value = CInt(Porc2)
            Barra1.TextodaBarraForeColor = Brushes.Black
            Barra2.TextodaBarraForeColor = Brushes.Black
            Barra1.TextodaBarra = "Usado "
            Barra2.TextodaBarra = "Disponível "
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the form without touching Drive: collapses the preview panel, restores the saved
    ''' view mode, wires the search autocomplete and sets the title, leaving the first listing to
    ''' Timer1.
    ''' </summary>
    Private Sub FrmDrive_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True
        OcultarExibirPainel(0)
        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride
        ' The INI stores the numeric View value and defaults to 1: LargeIcon 0, Details 1,
        ' SmallIcon 2, List 3, the same numbers the view buttons below write back.
        ListView1.View = CInt(modINI.ReadIni(Licensas.ArquivoINI, "GoogleDrive", "Visualização", CStr(1)))
        ' All four view buttons are cleared first so at most one ends up checked by the If chain;
        ' a stored 4 (Tile) leaves none checked.
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False

        If ListView1.View = View.Details Then
            btnVisualizarDetalhes.Checked = True
        ElseIf ListView1.View = View.LargeIcon Then
            btnVisualizarIconesGrandes.Checked = True
        ElseIf ListView1.View = View.SmallIcon Then
            btnVisualizarIconesPequenos.Checked = True
        ElseIf ListView1.View = View.List Then
            btnVisualizarLista.Checked = True
        End If
        ' Timer1 triggers the root listing and the quota graph after Load returns; its handler
        ' disables the timer, so this happens once.
        Timer1.Enabled = True
        SplitContainer1.Visible = True

        With txtPesquisar
            ' MinhaPesquisa is a field initialized at construction, so it already exists here even
            ' though it is declared further down; PesquisarArquivos adds each search to it.
            .AutoCompleteCustomSource = MinhaPesquisa
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .AutoCompleteSource = AutoCompleteSource.CustomSource
        End With
        ' An empty stored account name marks the user as not yet authenticated in the title bar.
        Me.Text = Application.ProductName & IIf(My.Settings.gNome = "", " (aguardando autenticação)", " - usuário autenticado " & My.Settings.gNome)
        Me.Cursor = Cursors.Default
        Me.UseWaitCursor = False
        Me.Padding = New Padding(1)
    End Sub
    ''' <summary>
    ''' Lists the root contents as text into ListBox1 between two marker lines, apart from the
    ''' ListView browser.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            ListBox1.Items.Clear()
            ListBox1.Items.Add("Listagem")
            FuncoesGoogle.ListarArquivos(service, ListBox1, "root")
            ListBox1.Items.Add("Fim Listagem")
        End Using
    End Sub

    ''' <summary>
    ''' Same as Button1, but through the paginated helper, passing 1000 along with the service and
    ''' the target list.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            ListBox1.Items.Clear()
            ListBox1.Items.Add("listagem paginada")
            FuncoesGoogle.ListarArquivosPaginados(service, 1000, ListBox1)
            ListBox1.Items.Add("fim listagem paginada")
        End Using
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        AbrirPastaArquivo()
    End Sub
    ''' <summary>
    ''' Acts on the focused item: a folder is opened in place and appended to the breadcrumb, and
    ''' any other kind offers a browser view or a download. Items with an empty Tag do nothing.
    ''' </summary>
    Public Sub AbrirPastaArquivo()
        Dim Link As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
        Dim Tipo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Name
        Dim Nome As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
        ' Index the new breadcrumb button will have once added; stored in its Tag so Btn_Click
        ' knows which buttons follow it.
        Dim Ultimo As Integer = ToolStrip1.Items.Count - 1
        ListView1.Tag = Link
        If Link <> "" Then
            lblAguarde.Text = "Processando... "
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                ' Option Compare Text makes this and every other string test in the file
                ' case-insensitive, so "Folder" also matches here and "lixeira" matches the trash
                ' checks.
                If Tipo = "folder" Then
                    ' Opening a folder closes any preview and blanks the embedded browser before
                    ' the list is rebuilt.
                    OcultarExibirPainel(0)
                    WebBrowser1.Navigate("about:blank")
                    FuncoesGoogle.ListarArquivos2(service, ListView1, Link, Me, lblAguarde, Icones_48x48)
                    lblPastaAtual.Text = "Local atual: " & Nome
                    lblPastaAtual.Tag = Link
                    Dim btn As New ToolStripButton
                    With btn
                        .Text = "> " & Nome
                        ' Tag equals the button's own index: with Home at 0 and one folder crumb
                        ' at 1, the next folder button gets Tag 2.
                        .Tag = Ultimo + 1
                        ' Name carries the folder id that Btn_Click lists when this crumb is
                        ' clicked.
                        .Name = Link
                        .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    End With
                    AddHandler btn.Click, AddressOf Btn_Click
                    ToolStrip1.Items.Add(btn)
                Else  ' abrir arquvos
                    ' Column 4 holds the web address; items without one skip the prompt entirely.
                    Dim Endereco As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(4).Text
                    Dim NomeArquivo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
                    Dim LinkTemp As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
                    If Endereco <> "" Then
                        Dim result As MsgBoxResult = MsgBox("Deseja visualizar no navegador ou fazer o download do arquivo?" & vbCrLf & vbCrLf & "Se selecionar SIM, será aberto no navegador, caso contrário será feito o download do arquvo selecionado!", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Atenção")
                        ' Yes opens the address with the shell's default handler. No reuses
                        ' btnDownload, which acts on all selected items and asks for a target
                        ' folder. Any other answer does nothing.
                        If result = vbYes Then
                            Process.Start(Endereco)
                        ElseIf result = vbNo Then
                            btnDownload.PerformClick()
                        End If
                    End If
                End If
            End Using
            ' Cleared after the Using block, so it stays visible until the service is disposed.
            lblAguarde.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Breadcrumb click: removes the crumbs after the clicked one, working from the end backwards
    ''' so the indexes still to be visited do not shift, then lists that folder.
    ''' </summary>
    Private Sub Btn_Click(sender As Object, e As EventArgs)
        Dim Link As String = DirectCast(sender, ToolStripButton).Name
        Dim Nome As String = DirectCast(sender, ToolStripButton).Text
        ' Example: with crumbs at 0..4, clicking the one with Tag 2 gives Inicio 3 and Final 4, so
        ' items 4 and then 3 are removed.
        Dim Inicio As Integer = DirectCast(sender, ToolStripButton).Tag + 1
        Dim Final As Integer = ToolStrip1.Items.Count - 1
        lblAguarde.Text = "Processando... "
        For i As Integer = Final To Inicio Step -1
            If ToolStrip1.Items.Item(i).Name <> "btnHome" Or ToolStrip1.Items.Item(i).Name <> "btnTransferir" Then
                ToolStrip1.Items.RemoveAt(i)
            End If
        Next
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            FuncoesGoogle.ListarArquivos2(service, ListView1, Link, Me, lblAguarde, Icones_48x48)
            ' Drops the first character of the button text: "> Docs" becomes " Docs", keeping the
            ' leading space.
            lblPastaAtual.Text = "Local atual: " & Mid(Nome, 2, Len(Nome) - 1)
            lblPastaAtual.Tag = Link
            ' Back in a normal folder, so the folder actions are enabled and the trash actions
            ' disabled.
            LiberarMenu(True)
        End Using
        lblAguarde.Text = ""
    End Sub

    ''' <summary>
    ''' Runs DeletarItem on every selected item whose name is not empty, with the same confirmation
    ''' text in both modes, then refreshes either the trash or the current folder.
    ''' </summary>
    Private Sub BtnRemover_Click(sender As Object, e As EventArgs) Handles btnRemover.Click
        Dim i As Integer = 0
        If ListView1.SelectedItems.Count <> 0 Then
            If lblPastaAtual.Text = "Lixeira" Then
                If MsgBox("Deseja mover todos os arquivos selecionados definitivamente?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        ' Each service call runs synchronously on the UI thread; lblAguarde shows
                        ' the current name meanwhile.
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Excluindo o arquivo " & Nome & "... "
                                FuncoesGoogle.DeletarItem(service, Link)
                                lblAguarde.Text = ""
                            End If
                        Next
                        ' After the deletes, the trash listing is rebuilt from Drive so the
                        ' removed rows disappear.
                        FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            Else
                If MsgBox("Deseja mover todos os arquivos selecionados definitivamente?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Movendo o arquivo " & Nome & " para lixeira... "
                                FuncoesGoogle.DeletarItem(service, Link)
                                lblAguarde.Text = ""
                            End If
                        Next
                        ' The refresh uses lblPastaAtual.Tag, the id of the folder being shown.
                        FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Renames the focused item after an input box and a confirmation; an empty answer or Cancel,
    ''' which returns "", stops here.
    ''' </summary>
    Private Sub BtnRenomear_Click(sender As Object, e As EventArgs) Handles btnRenomear.Click
        If ListView1.Items.Count > 0 Then
            Dim Link As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
            Dim Tipo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Name
            Dim Nome As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            If Nome <> "" Then
                Dim fld = InputBox("Digite o novo nome:", "Renomear", Nome)
                If fld <> "" Then
                    If MsgBox("Deseja renomear o arquivo '" & Nome & "' para '" & fld & "' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                        lblAguarde.Text = "Processando... "
                        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                            ' Rename and relist share one service, so the new name shows at once.
                            FuncoesGoogle.RenomearArquivo(service, Link, fld)
                            FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                        End Using
                        lblAguarde.Text = ""
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mode-dependent removal: in the trash, each selected item is deleted permanently; elsewhere,
    ''' each is moved to the trash. Both branches end by relisting the view being shown.
    ''' </summary>
    Private Sub BtnExcluirLixeira_Click(sender As Object, e As EventArgs) Handles btnExcluirLixeira.Click
        Dim i As Integer = 0
        If ListView1.SelectedItems.Count <> 0 Then
            If lblPastaAtual.Text = "Lixeira" Then
                If MsgBox("Deseja mover todos os arquivos selecionados definitivamente?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Excluindo o arquivo " & Nome & "... "
                                FuncoesGoogle.DeletarItem(service, Link)
                                lblAguarde.Text = ""
                            End If
                        Next
                        FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            Else
                If MsgBox("Deseja mover todos os arquivos selecionados para a lixeira?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Movendo o arquivo " & Nome & " para lixeira... "
                                ' MoverParaLixeira also receives the display name, unlike
                                ' DeletarItem.
                                FuncoesGoogle.MoverParaLixeira(service, Link, Nome)
                                lblAguarde.Text = ""
                            End If
                        Next
                        FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies only the focused item, not the whole selection, then relists the current folder so
    ''' the copy appears.
    ''' </summary>
    Private Sub BtnCopia_Click(sender As Object, e As EventArgs) Handles btnCopia.Click
        If ListView1.Items.Count > 0 Then
            Dim Link As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
            Dim Tipo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Name
            Dim Nome As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            If Nome <> "" Then
                If MsgBox("Deseja copiar o arquivo '" & Nome & "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    lblAguarde.Text = "Processando... "
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        FuncoesGoogle.CopiarItem(service, Link, Nome)
                        FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                    End Using
                    lblAguarde.Text = ""
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves the selected items into the folder chosen in FrmMover, whose default instance exposes
    ''' the target id through lblArquivo.Text.
    ''' </summary>
    Private Sub BtnMoverPara_Click(sender As Object, e As EventArgs) Handles btnMoverPara.Click
        Dim i As Integer = 0
        If ListView1.SelectedItems.Count <> 0 Then
            If FrmMover.ShowDialog(Me) = DialogResult.OK Then
                Dim TargetFolderId As String = FrmMover.lblArquivo.Text
                If TargetFolderId <> "" Then
                    Using service As DriveService = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Transferindo o arquivo " & Nome & "... "
                                ' Only the parents field is requested, because the update below
                                ' needs the current parent list in order to remove it.
                                Dim getRequest As FilesResource.GetRequest = service.Files.Get(Link)
                                getRequest.Fields = "parents"
                                Dim file = getRequest.Execute()
                                ' Parents are joined into the comma-separated form RemoveParents
                                ' takes; for example, ["a","b"] gives "a,b".
                                Dim previousParents As String = String.Join(",", file.Parents)
                                ' An empty File body changes no metadata. One request adds the
                                ' target parent and removes the old ones, so the item ends up in
                                ' the target folder alone.
                                Dim updateRequest As FilesResource.UpdateRequest = service.Files.Update(New Google.Apis.Drive.v3.Data.File(), Link)
                                updateRequest.Fields = "id, parents"
                                updateRequest.AddParents = TargetFolderId
                                updateRequest.RemoveParents = previousParents
                                file = updateRequest.Execute()
                                lblAguarde.Text = ""
                            End If
                        Next
                        FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Downloads every selected item into a folder picked once; the ListView shows a wait cursor
    ''' for the whole loop.
    ''' </summary>
    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Dim i As Integer = 0
        Dim PastaDownload1 As String
        If ListView1.SelectedItems.Count <> 0 Then
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                PastaDownload1 = FolderBrowserDialog1.SelectedPath
                If PastaDownload1 <> "" Then
                    Using service As DriveService = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        ListView1.Cursor = Cursors.WaitCursor
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Transferindo o arquivo " & Nome & "... "
                                ' Transferencia receives the id, the name and the target folder;
                                ' the name is passed exactly as listed.
                                FuncoesGoogle.Transferencia(service, Link, Nome, PastaDownload1)
                                lblAguarde.Text = ""
                            End If
                        Next
                        ListView1.Cursor = Cursors.Default
                    End Using
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts. In the trash only F5 (refresh) is handled. Elsewhere, Enter opens, F4
    ''' creates a folder, F6 uploads, F7 shows the trash, F8 moves, F9 downloads, F10 opens in the
    ''' browser and F12 goes home, each by reusing the matching button.
    ''' </summary>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        If lblPastaAtual.Text = "Lixeira" Then
            If e.KeyCode = Keys.F5 Then
                Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                    FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                End Using
            End If
        Else
            If e.KeyCode = Keys.Enter Then
                AbrirPastaArquivo()
            ElseIf e.KeyCode = Keys.F1 Then
            ElseIf e.KeyCode = Keys.F2 Then
            ElseIf e.KeyCode = Keys.F4 Then
                btnCriarPasta.PerformClick()
            ElseIf e.KeyCode = Keys.F5 Then
                ' F5 in a folder raises the location label's Click.
                lblPastaAtual.PerformClick()
            ElseIf e.KeyCode = Keys.F6 Then
                btnTransferir.PerformClick()
            ElseIf e.KeyCode = Keys.F7 Then
                btnLixeira.PerformClick()
            ElseIf e.KeyCode = Keys.F8 Then
                btnMoverPara.PerformClick()
            ElseIf e.KeyCode = Keys.F9 Then
                btnDownload.PerformClick()
            ElseIf e.KeyCode = Keys.F10 Then
                AbrirNoNavegadorPadrãoToolStripMenuItem.PerformClick()
            ElseIf e.KeyCode = Keys.F12 Then
                VisitarPasta("root", "Início")
            End If
        End If
        ' Delete works in both modes and follows the btnExcluirLixeira rules: permanent delete in
        ' the trash, move to the trash elsewhere.
        If e.KeyCode = Keys.Delete Then
            Dim i As Integer = 0
            If ListView1.SelectedItems.Count <> 0 Then
                If lblPastaAtual.Text = "Lixeira" Then
                    If MsgBox("Deseja mover todos os arquivos selecionados definitivamente?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                            For i = 0 To ListView1.SelectedItems.Count - 1
                                Dim item As ListViewItem = ListView1.SelectedItems(i)
                                Dim Link As String = item.Tag
                                Dim Tipo As String = item.Name
                                Dim Nome As String = item.Text
                                If Nome <> "" Then
                                    lblAguarde.Text = "Excluindo o arquivo " & Nome & "... "
                                    FuncoesGoogle.DeletarItem(service, Link)
                                    lblAguarde.Text = ""
                                End If
                            Next
                            FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                        End Using
                    End If
                Else
                    If MsgBox("Deseja mover todos os arquivos selecionados para lixeira?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                            For i = 0 To ListView1.SelectedItems.Count - 1
                                Dim item As ListViewItem = ListView1.SelectedItems(i)
                                Dim Link As String = item.Tag
                                Dim Tipo As String = item.Name
                                Dim Nome As String = item.Text
                                If Nome <> "" Then
                                    lblAguarde.Text = "Movendo o arquivo " & Nome & " para lixeira... "
                                    FuncoesGoogle.MoverParaLixeira(service, Link, Nome)
                                    lblAguarde.Text = ""
                                End If
                            Next
                            FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                        End Using
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each view button sets the View, checks only itself and stores the View's numeric value in
    ''' the INI for the next Load.
    ''' </summary>
    Private Sub BtnVisualizarIconesGrandes_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesGrandes.Click
        ListView1.View = View.LargeIcon
        btnVisualizarIconesGrandes.Checked = True
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        ' LargeIcon is 0 in the View enumeration.
        WriteIni(Licensas.ArquivoINI, "GoogleDrive", "Visualização", CStr(0))
    End Sub
    Private Sub BtnVisualizarIconesPequenos_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesPequenos.Click
        ListView1.View = View.SmallIcon
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = True
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        ' SmallIcon is 2 in the View enumeration.
        WriteIni(Licensas.ArquivoINI, "GoogleDrive", "Visualização", CStr(2))
    End Sub
    Private Sub BtnVisualizarLista_Click(sender As Object, e As EventArgs) Handles btnVisualizarLista.Click
        ListView1.View = View.List
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = True
        btnVisualizarDetalhes.Checked = False
        ' List is 3 in the View enumeration.
        WriteIni(Licensas.ArquivoINI, "GoogleDrive", "Visualização", CStr(3))
    End Sub
    Private Sub BtnVisualizarDetalhes_Click(sender As Object, e As EventArgs) Handles btnVisualizarDetalhes.Click
        ListView1.View = View.Details
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = True
        ' Details is 1, which is also the default read in Load.
        WriteIni(Licensas.ArquivoINI, "GoogleDrive", "Visualização", CStr(1))
    End Sub

    ''' <summary>
    ''' Picks a comparer by column: column 2 sorts by date, column 3 by file size, and any other
    ''' column by text. For size and text, a new column starts ascending and a repeated click
    ''' toggles the order.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        If e.Column = 2 Then
            'For Date column, sort the items by date
            If ListView1.Sorting = SortOrder.Ascending Then
                ListView1.Sorting = SortOrder.Descending
            Else
                ListView1.Sorting = SortOrder.Ascending
            End If
            ListView1.Sort()
            ' Assigning ListViewItemSorter re-sorts the list, so the date comparer takes effect as
            ' soon as it is set.
            ListView1.ListViewItemSorter = New ListViewItemDateComparer(2, ListView1.Sorting)
        ElseIf e.Column = 3 Then
            'Remove the column sorters
            ListView1.ListViewItemSorter = Nothing
            ' With the sorter cleared just above, the Sorting change below sorts by item text
            ' only, and the size comparer assigned at the end re-sorts by column 3.
            Dim selColumn As RMListViewItemFileSizeComparer
            If e.Column <> sortColumn Then
                selColumn = New RMListViewItemFileSizeComparer(sortColumn, SortOrder.None)
                selColumn = Nothing
                ' Example: with sortColumn 0, a click on column 3 gives sortColumn 3 and
                ' ascending; a second click on column 3 then gives descending.
                sortColumn = e.Column
                selColumn = New RMListViewItemFileSizeComparer(sortColumn, SortOrder.Ascending)
                'Update ListView
                ListView1.Sorting = SortOrder.Ascending
            Else
                ' Determine what the last sorting order
                If ListView1.Sorting = SortOrder.Ascending Then
                    selColumn = New RMListViewItemFileSizeComparer(sortColumn, SortOrder.Descending)
                    'Update ListView
                    ListView1.Sorting = SortOrder.Descending
                Else
                    selColumn = New RMListViewItemFileSizeComparer(sortColumn, SortOrder.Ascending)
                    'Update ListView
                    ListView1.Sorting = SortOrder.Ascending
                End If
            End If
            'Update ListView
            ListView1.ListViewItemSorter = selColumn
        Else
            'Remove the column sorters
            ListView1.ListViewItemSorter = Nothing
            ' Same scheme for text columns, with the string comparer on whichever column was
            ' clicked.
            Dim selColumn As RMListViewItemStringComparer
            If e.Column <> sortColumn Then
                'Set the column to alphabetize
                selColumn = New RMListViewItemStringComparer(sortColumn, SortOrder.None)
                selColumn = Nothing
                sortColumn = e.Column
                ' Example: a first click on column 1 after column 3 sets sortColumn 1 and
                ' ascending, whatever the previous order was.
                selColumn = New RMListViewItemStringComparer(sortColumn, SortOrder.Ascending)
                'Update ListView
                ListView1.Sorting = SortOrder.Ascending
            Else
                ' Determine what the last sorting order
                If ListView1.Sorting = SortOrder.Ascending Then
                    selColumn = New RMListViewItemStringComparer(sortColumn, SortOrder.Descending)
                    'Update ListView
                    ListView1.Sorting = SortOrder.Descending
                Else
                    selColumn = New RMListViewItemStringComparer(sortColumn, SortOrder.Ascending)
                    'Update ListView
                    ListView1.Sorting = SortOrder.Ascending
                End If
            End If
            'Update ListView
            ListView1.ListViewItemSorter = selColumn
        End If
    End Sub

    Private Sub LblPastaAtual_Click(sender As Object, e As EventArgs) Handles lblPastaAtual.Click
        Dim Link As String = lblPastaAtual.Tag
        Dim Tipo As String = lblPastaAtual.Text
    End Sub

    ''' <summary>
    ''' Uploads each file dropped from Explorer into the folder being shown, then relists the
    ''' current view.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragDrop
        Dim i As Integer
        lblAguarde.Text = "Processando... "
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim Arquivos As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                For i = 0 To Arquivos.Length - 1
                    Dim Destino As String = ""
                    ' An empty or unset Tag, as in the trash, sends the uploads to "root".
                    If lblPastaAtual.Tag = "" Then
                        Destino = "root"
                    Else
                        Destino = lblPastaAtual.Tag
                    End If
                    FuncoesGoogle.Upload(service, Arquivos(i), Destino)
                Next
                ' In the trash, the trash view is relisted, so files just uploaded to root are not
                ' shown.
                If lblPastaAtual.Text = "Lixeira" Then
                    FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                Else
                    FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                End If
            End Using
        End If
        lblAguarde.Text = ""
    End Sub

    ''' <summary>
    ''' Only file drops get an effect; for any other data, Effect stays None and DragDrop is not
    ''' raised.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles ListView1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub


    Private Sub ListView1_MouseClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseClick


    End Sub


    ''' <summary>
    ''' Opens the address kept in the link's Tag with the shell; an empty Tag does nothing.
    ''' </summary>
    Private Sub LblWebLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblWebLink.LinkClicked
        If lblWebLink.Tag <> "" Then
            Dim Endereco As String = lblWebLink.Tag
            Process.Start(Endereco)
        End If
    End Sub

    ''' <summary>
    ''' Closes the preview: collapses the side panel, blanks the browser and clears the link, so
    ''' LblWebLink_LinkClicked then does nothing.
    ''' </summary>
    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
        OcultarExibirPainel(0)
        WebBrowser1.Navigate("about:blank")
        lblWebLink.Text = ""
        lblWebLink.Tag = ""
    End Sub

    ''' <summary>
    ''' Downloads the previewed file using the id in lblWebLinkID and the name in lblWebLink;
    ''' without an id nothing happens.
    ''' </summary>
    Private Sub BtnDownload1_Click(sender As Object, e As EventArgs) Handles btnDownload1.Click
        Dim Link As String = lblWebLinkID.Text
        Dim Nome As String = lblWebLink.Text
        If Link <> "" Then
            lblAguarde.Text = "Processando... "
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                FuncoesGoogle.Download(service, Link, Nome)
            End Using
            lblAguarde.Text = ""
        End If
    End Sub
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    ''' <summary>
    ''' Toggles the stored "Fechar" setting between "S" and "N" in the VB application settings area
    ''' of the registry and mirrors it in the menu check mark.
    ''' </summary>
    Private Sub MnuMinimizarFechar_Click(sender As Object, e As EventArgs) Handles mnuMinimizarFechar.Click
        If mnuMinimizarFechar.Checked = False Then
            SaveSetting(Application.ProductName, "Geral", "Fechar", "S")
            mnuMinimizarFechar.Checked = True
        Else
            SaveSetting(Application.ProductName, "Geral", "Fechar", "N")
            mnuMinimizarFechar.Checked = False
        End If
    End Sub
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        BringFormToFront()
    End Sub
    Private Sub HideForm()
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Shows the form in the taskbar and restores the stored "Estado" window state. FormWindowState
    ''' values are Normal 0, Minimized 1 and Maximized 2, so a stored 1 comes back as Normal, while
    ''' 0 and 2 are applied as stored.
    ''' </summary>
    Private Sub BringFormToFront()
        Try
            Me.ShowInTaskbar = True
            If GetSetting(Application.ProductName, "Geral", "Estado", CStr(0)) = 1 Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.WindowState = CInt(GetSetting(Application.ProductName, "Geral", "Estado", CStr(0)))
            End If
        Catch ex As Exception
            ' A non-numeric stored value makes the conversion throw; the error is logged and the
            ' window state stays as it was.
            Logerrors(ex)
        End Try
    End Sub

    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub

    Private Sub AbrirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' One-shot startup work: disabling the timer first keeps it from firing again. Then the
    ''' favorites button, the root listing, the quota graph and the account photo are loaded.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If EhFavoritoCloud("googledrive") = True Then
            BtnFavoritos.Visible = True
        Else
            BtnFavoritos.Visible = False
        End If
        lblAguarde.Text = "Processando... "
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            ' Sets the location to root before listing, so later refreshes through
            ' lblPastaAtual.Tag target root.
            lblPastaAtual.Text = "Inicio"
            lblPastaAtual.Tag = "root"
            FuncoesGoogle.ListarArquivos2(service, ListView1, "root", Me, lblAguarde, Icones_48x48)
            Grafico()
            If My.Settings.gFoto <> "" Then
                Dim Imagem = FuncoesGoogle.GetImageFromURL(My.Settings.gFoto)
                If Imagem IsNot Nothing Then
                    With Foto
                        .Image = Imagem
                        .SizeMode = PictureBoxSizeMode.Zoom
                    End With
                    ' The photo is zoomed, then replaced by the image RoundFrame returns with a
                    ' white frame of width 2.
                    Foto.Image = RoundFrame(Foto.Image, Color.White, 2)
                    ToolTip1.SetToolTip(Foto, My.Settings.gNome)
                End If
            End If
        End Using
        lblAguarde.Text = ""
        ' Nothing is selected after the listing, so the selection-dependent actions start
        ' disabled.
        HabilitarMenu(False)
    End Sub
    Private Sub NotifyIcon1_Click(sender As Object, e As EventArgs)
        Dim mea As MouseEventArgs = CType(e, MouseEventArgs)
        If mea.Button = MouseButtons.Left Then
            BringFormToFront()
        End If
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    End Sub

    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
        End If
    End Sub

    ''' <summary>
    ''' Opens the focused item's web address from column 4 through NavigateWebURL; items without an
    ''' address are skipped.
    ''' </summary>
    Private Sub AbrirNoNavegadorPadrãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirNoNavegadorPadrãoToolStripMenuItem.Click
        If ListView1.Items.Count > 0 Then
            Dim Endereco As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(4).Text
            If Endereco <> "" Then
                NavigateWebURL(Endereco, "default")
            End If
        End If
    End Sub

    ''' <summary>
    ''' 0 collapses the preview panel; any other value shows it with a minimum width of 300 and the
    ''' splitter at 550.
    ''' </summary>
    Private Sub OcultarExibirPainel(Opcao As Integer)
        If Opcao = 0 Then
            SplitContainer1.Panel2.Hide()
            SplitContainer1.Panel2MinSize = 0
            SplitContainer1.Panel2Collapsed = True
        Else
            SplitContainer1.Panel2.Show()
            SplitContainer1.Panel2Collapsed = False
            SplitContainer1.Panel2MinSize = 300
            SplitContainer1.SplitterDistance = 550
        End If
    End Sub

    Private Sub BtnHome_ButtonClick(sender As Object, e As EventArgs) Handles btnHome.ButtonClick
        VisitarPasta("root", "Início")
    End Sub
    ''' <summary>
    ''' Jumps to any folder by id: trims the breadcrumb to its first item, closes the preview, lists
    ''' the folder and resets both menu groups. Home and F12 call it with "root".
    ''' </summary>
    Public Sub VisitarPasta(ID As String, Nome As String)
        If ToolStrip1.Items.Count > 1 Then
            ' Removal runs from the end so each RemoveAt index stays valid.
            For i = ToolStrip1.Items.Count - 1 To 1 Step -1
                ToolStrip1.Items.RemoveAt(i)
            Next
        End If
        lblAguarde.Text = "Processando... "
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            OcultarExibirPainel(0)
            WebBrowser1.Navigate("about:blank")
            lblWebLink.Text = ""
            lblWebLink.Tag = ""
            lblWebLinkID.Text = ""
            FuncoesGoogle.ListarArquivos2(service, ListView1, ID, Me, lblAguarde, Icones_48x48)
            lblPastaAtual.Text = Nome
            lblPastaAtual.Tag = ID
            ' LiberarMenu(True) enables the folder actions, then HabilitarMenu(False) disables the
            ' selection-dependent ones. The net effect is that create folder and upload stay
            ' enabled, while move, copy, download and the like wait for a selection.
            LiberarMenu(True)
            HabilitarMenu(False)
        End Using
        lblAguarde.Text = ""
    End Sub

    ''' <summary>
    ''' Switches to the trash view, keeping the first two ToolStrip items and removing the rest from
    ''' the end.
    ''' </summary>
    Private Sub BtnLixeira_Click(sender As Object, e As EventArgs) Handles btnLixeira.Click
        If ToolStrip1.Items.Count > 2 Then
            For i = ToolStrip1.Items.Count - 1 To 2 Step -1
                ToolStrip1.Items.RemoveAt(i)
            Next
        End If
        lblAguarde.Text = "Processando... "
        Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
            OcultarExibirPainel(0)
            WebBrowser1.Navigate("about:blank")
            lblWebLink.Text = ""
            lblWebLink.Tag = ""
            lblWebLinkID.Text = ""
            FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
            lblPastaAtual.Text = "Lixeira"
            ' An empty Tag marks that the trash has no folder id; drag-and-drop uploads then go to
            ' root.
            lblPastaAtual.Tag = ""
            ' Trash mode: folder actions off, restore and empty on; HabilitarMenu(True) enables
            ' the trash group because Text is now "Lixeira".
            LiberarMenu(False)
            HabilitarMenu(True)
        End Using
        lblAguarde.Text = ""
    End Sub
    ''' <summary>
    ''' Uploads one file picked in OpenFileDialog1 into the current folder and relists it.
    ''' </summary>
    Private Sub BtnTransferir_Click(sender As Object, e As EventArgs) Handles btnTransferir.Click
        Dim RESULT = OpenFileDialog1.ShowDialog
        Dim ArquivoSelecionado As String = ""
        If RESULT = System.Windows.Forms.DialogResult.OK Then
            ArquivoSelecionado = OpenFileDialog1.FileName
            lblAguarde.Text = "Processando... "
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                Dim Destino As String = ""
                ' The destination falls back to "root" only when the label text is empty;
                ' otherwise the Tag is used as it stands.
                If lblPastaAtual.Text = "" Then
                    Destino = "root"
                Else
                    Destino = lblPastaAtual.Tag
                End If
                FuncoesGoogle.Upload(service, ArquivoSelecionado, Destino)
                FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
            End Using
            lblAguarde.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Creates a folder under the current one using the FrmCriarPasta default instance, whose text
    ''' box is reset before each show; it requires a non-empty location name.
    ''' </summary>
    Private Sub BtnCriarPasta_Click(sender As Object, e As EventArgs) Handles btnCriarPasta.Click
        If lblPastaAtual.Text <> "" Then
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                FrmCriarPasta.TxtNovaPasta.Text = ""
                FrmCriarPasta.TxtNovaPasta.Focus()
                FrmCriarPasta.Enabled = True
                Dim Result = FrmCriarPasta.ShowDialog(Me)
                If Result = System.Windows.Forms.DialogResult.OK Then
                    Dim Nome As String = FrmCriarPasta.TxtNovaPasta.Text
                    FuncoesGoogle.CriarDiretorio(service, Nome, lblPastaAtual.Tag)
                    FuncoesGoogle.ListarArquivos2(service, ListView1, lblPastaAtual.Tag, Me, lblAguarde, Icones_48x48)
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Empties the whole trash after confirmation. On success, if the trash is being shown,
    ''' btnLixeira is clicked again to rebuild the list and the menus.
    ''' </summary>
    Private Sub BtnLimparLixeira_Click(sender As Object, e As EventArgs) Handles btnLimparLixeira.Click
        If MsgBox("Deseja limpar sua lixeira?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                If FuncoesGoogle.LimparLixeira(service) = True Then
                    MsgBox("Lixeira vazia!", MsgBoxStyle.Information, "Limpeza")
                    If lblPastaAtual.Text = "Lixeira" Then
                        btnLixeira.PerformClick()
                    End If
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Mode switch between folder and trash: True enables the folder actions and disables restore
    ''' and empty, False does the reverse. Rename and Remove are not touched here.
    ''' </summary>
    Private Sub LiberarMenu(Opcao As Boolean)
        AbrirNoNavegadorPadrãoToolStripMenuItem.Enabled = Opcao
        btnMoverPara.Enabled = Opcao
        btnCopia.Enabled = Opcao
        btnDownload.Enabled = Opcao
        btnExcluirLixeira.Enabled = Opcao
        btnCriarPasta.Enabled = Opcao
        btnTransferir.Enabled = Opcao
        btnRestaurarLixeira.Enabled = Not Opcao
        btnRestaurarArquivo.Enabled = Not Opcao
        RestaurarToolStripMenuItem.Enabled = Not Opcao
        btnLimparLixeira.Enabled = Not Opcao
        LimparToolStripMenuItem.Enabled = Not Opcao
    End Sub
    ''' <summary>
    ''' Selection-dependent enabling: the folder group or the trash group, chosen by the current
    ''' mode, plus btnRemover in both modes.
    ''' </summary>
    Private Sub HabilitarMenu(Opcao As Boolean)
        If lblPastaAtual.Text <> "Lixeira" Then
            AbrirNoNavegadorPadrãoToolStripMenuItem.Enabled = Opcao
            btnMoverPara.Enabled = Opcao
            btnCopia.Enabled = Opcao
            btnRenomear.Enabled = Opcao
            btnDownload.Enabled = Opcao
            btnExcluirLixeira.Enabled = Opcao
        Else
            btnRestaurarLixeira.Enabled = Opcao
            btnRestaurarArquivo.Enabled = Opcao
            RestaurarToolStripMenuItem.Enabled = Opcao
            btnLimparLixeira.Enabled = Opcao
            LimparToolStripMenuItem.Enabled = Opcao
        End If
        btnRemover.Enabled = Opcao
    End Sub

    ''' <summary>
    ''' Disables first, then enables when at least one item is selected; this runs on every
    ''' selection change.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        HabilitarMenu(False)
        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems.Count > 0 Then
                HabilitarMenu(True)
            Else
                HabilitarMenu(False)
            End If
        End If
    End Sub

    Private Sub ListView1_Click(sender As Object, e As EventArgs) Handles ListView1.Click
    End Sub
    ''' <summary>
    ''' Search history offered as autocomplete suggestions in txtPesquisar; it lasts as long as the
    ''' form.
    ''' </summary>
    Private MinhaPesquisa As New AutoCompleteStringCollection()
    ''' <summary>
    ''' Ignores blank text and the placeholder. The raw text goes into the history and the trimmed
    ''' text into the search, which is handed ListView1 as its target.
    ''' </summary>
    Private Sub PesquisarArquivos()
        If txtPesquisar.Text.Trim <> "" AndAlso txtPesquisar.Text <> "Pesquisar no Drive" Then
            MinhaPesquisa.Add(txtPesquisar.Text)
            Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                FuncoesGoogle.ProcurarArquivos(service, ListView1, Me, lblAguarde, Icones_48x48, txtPesquisar.Text.Trim, True)
            End Using
        End If
    End Sub
    Private Sub BtnProcurar_Click(sender As Object, e As EventArgs) Handles btnProcurar.Click
        PesquisarArquivos()
    End Sub

    ''' <summary>
    ''' Focus clears the gray "Pesquisar no Drive" placeholder and switches the text to black.
    ''' </summary>
    Private Sub TxtPesquisar_GotFocus(sender As Object, e As EventArgs) Handles txtPesquisar.GotFocus
        If txtPesquisar.Text = "Pesquisar no Drive" Then
            txtPesquisar.Text = ""
            txtPesquisar.ForeColor = Color.Black
        End If
    End Sub

    Private Sub TxtPesquisar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPesquisar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key keeps the Enter from reaching the text box, so no beep or extra
            ' character appears.
            e.SuppressKeyPress = True
            PesquisarArquivos()
        End If
    End Sub

    ''' <summary>
    ''' On leaving, an empty box gets the gray placeholder back, and placeholder text still present
    ''' is cleared.
    ''' </summary>
    Private Sub TxtPesquisar_LostFocus(sender As Object, e As EventArgs) Handles txtPesquisar.LostFocus
        If txtPesquisar.Text = "Pesquisar no Drive" Then
            txtPesquisar.Text = ""
            txtPesquisar.ForeColor = Color.Black
        ElseIf txtPesquisar.Text = "" Then
            txtPesquisar.Text = "Pesquisar no Drive"
            txtPesquisar.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Restores the selected items from the trash, then relists the trash so they leave it; outside
    ''' trash mode it does nothing.
    ''' </summary>
    Private Sub BtnRestaurarArquivo_Click(sender As Object, e As EventArgs) Handles btnRestaurarArquivo.Click
        Dim i As Integer = 0
        If ListView1.SelectedItems.Count <> 0 Then
            If lblPastaAtual.Text = "Lixeira" Then
                If MsgBox("Deseja restaurar todos os arquivos selecionados", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    Using service = FuncoesGoogle.AbrirServico(DirectCast(Credenciais, UserCredential))
                        For i = 0 To ListView1.SelectedItems.Count - 1
                            Dim item As ListViewItem = ListView1.SelectedItems(i)
                            Dim Link As String = item.Tag
                            Dim Tipo As String = item.Name
                            Dim Nome As String = item.Text
                            If Nome <> "" Then
                                lblAguarde.Text = "Restaurando o arquivo " & Nome & "... "
                                FuncoesGoogle.RestaurarArquivoLixeira(service, Link)
                                lblAguarde.Text = ""
                            End If
                        Next
                        FuncoesGoogle.Lixeira(service, ListView1, Me, lblAguarde, Icones_48x48)
                    End Using
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes this cloud from the favorites. On success, a translated popup confirms and the
    ''' button hides, matching the check done in Timer1_Tick.
    ''' </summary>
    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        If SalvarFavoritosCloud("googledrive", "", "excluir") = True Then
            PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' This and the menu handlers below forward to toolbar buttons, so each action has a single
    ''' implementation.
    ''' </summary>
    Private Sub MnuCriarPasta_Click(sender As Object, e As EventArgs) Handles MnuCriarPasta.Click
        btnCriarPasta.PerformClick()
    End Sub

    Private Sub MnuTransferencia_Click(sender As Object, e As EventArgs) Handles MnuTransferencia.Click
        btnTransferir.PerformClick()
    End Sub

    Private Sub MnuLixeira_ButtonClick(sender As Object, e As EventArgs) Handles MnuLixeira.ButtonClick
        btnLixeira.PerformClick()
    End Sub

    Private Sub LimparToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LimparToolStripMenuItem.Click
        btnLimparLixeira.PerformClick()
    End Sub

    Private Sub RestaurarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestaurarToolStripMenuItem.Click
        btnRestaurarLixeira.PerformClick()
    End Sub

    ''' <summary>
    ''' btnHome is a split button, so PerformButtonClick runs its button part, which goes to root
    ''' through VisitarPasta.
    ''' </summary>
    Private Sub BtnInicio_Click(sender As Object, e As EventArgs) Handles BtnInicio.Click
        btnHome.PerformButtonClick()
    End Sub
End Class
