' Browses and manages files in a MEGA cloud storage account from this form. Each remote action
' logs in with MegaApiClient, reloads the node list, does its work and logs out, so no session
' stays open between clicks. Folder contents are listed into ListView1 through ListarPastasMega.
' The current folder's node id is kept in lblPastaAtual.Tag and its bare name in LblSoNomePasta,
' and the delete and create-folder handlers use them to reload that folder afterwards. ToolStrip1
' holds a breadcrumb trail of folder buttons, each storing its own item index in Tag and its
' folder id in Name. Option Compare Text makes = and <> string comparisons here case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports CG.Web.MegaApiClient
Imports Tulpep.NotificationWindow
Imports ID3TagLibrary
Imports BrightIdeasSoftware
Partial Public Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logs in and refreshes nodes, NoPai (the root node) and the quota labels, then lists the
    ''' folder only when Tipo is "folder". For any other type only the quota labels and
    ''' ListView1.Tag change. lBotao is False when the caller is reloading the folder already shown,
    ''' so the breadcrumb trail does not get a duplicate button.
    ''' </summary>
    Private Sub AbrirPasta(ByVal ID As String, ByVal Tipo As String, ByVal Nome As String, ByVal Usuario As String, ByVal Senha As String, Optional ByVal lBotao As Boolean = True)
        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10015), False)
        Try
            client.Login(Usuario, Senha)
            nodes = client.GetNodes
            NoPai = nodes.Single(Function(n) n.Type = NodeType.Root)
            Dim InformacoesUsuario = client.GetAccountInformation()
            LblTotalQuota.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10012) & ": " & FuncoesGoogle.FormataSize(InformacoesUsuario.TotalQuota)
            LblUsedQuota.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10013) & ": " & FuncoesGoogle.FormataSize(InformacoesUsuario.UsedQuota)
            ' Available space is total minus used, so a 50 GB quota with 12 GB used is shown as 38
            ' GB after FormataSize.
            LblAvailableQuota.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10014) & ": " & FuncoesGoogle.FormataSize(InformacoesUsuario.TotalQuota - InformacoesUsuario.UsedQuota)
            ' This is read before the new button is added, so IndexUltimaPasta + 1 equals the
            ' index the button will occupy. For example, with 3 items (indices 0 to 2) the new
            ' button gets Tag 3 and lands at index 3.
            Dim IndexUltimaPasta As Integer = ToolStrip1.Items.Count - 1
            ListView1.Tag = ID
            If Tipo.ToLower = "folder" Then
                ListarPastasMega(ListView1, ID, Me, lblAguarde, Icones_48x48)
                lblPastaAtual.Text = "Local atual: " & Nome
                lblPastaAtual.Tag = ID
                LblSoNomePasta.Text = Nome
                If lBotao Then
                    Dim btn As New ToolStripButton
                    With btn
                        ' Any existing "> " is stripped so the prefix never doubles, and Btn_Click
                        ' strips it again before reopening the folder.
                        .Text = "> " & Nome.Replace("> ", "")
                        .Tag = IndexUltimaPasta + 1
                        .Name = ID
                        .DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                    End With
                    AddHandler btn.Click, AddressOf Btn_Click
                    ToolStrip1.Items.Add(btn)
                End If
            End If
            client.Logout()
        Catch ex As Exception
            Logerrors(ex)
            ' The IsLoggedIn check skips Logout when the failure happened before or during Login.
            If client.IsLoggedIn Then
                client.Logout()
            End If
        End Try
        Processando(Me, lblAguarde, "", True)
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Each list item carries its node id in Tag, its node type in Name and its display name in
        ' Text.
        Dim ID = ListView1.Items(ListView1.FocusedItem.Index).Tag
        Dim Tipo = ListView1.Items(ListView1.FocusedItem.Index).Name
        Dim Nome = ListView1.Items(ListView1.FocusedItem.Index).Text
        AbrirPasta(ID, Tipo, Nome, NomeDeUsuarioMega, SenhaDeUsuarioMega)

    End Sub
    ''' <summary>
    ''' Truncates the breadcrumb trail back to the clicked button and reopens that folder. Take 5
    ''' items where the button at index 3 is clicked: indices 4 and 3 are removed, then AbrirPasta
    ''' (lBotao defaults to True) adds a fresh button at index 3 with Tag 3.
    ''' </summary>
    Private Sub Btn_Click(sender As Object, e As EventArgs)
        Dim ID = DirectCast(sender, ToolStripButton).Name
        Dim Nome = DirectCast(sender, ToolStripButton).Text
        Dim BtnIndex = CInt(DirectCast(sender, ToolStripButton).Tag)
        Dim IndexUltimoBtn As Integer = ToolStrip1.Items.Count - 1
        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10015), False)
        ' The loop counts downward so each RemoveAt does not shift items still to be visited.
        ' Items named btnHome and btnTransferir are kept even when they fall in the range.
        For i As Integer = IndexUltimoBtn To BtnIndex Step -1
            If ToolStrip1.Items(i).Name <> "btnHome" And ToolStrip1.Items(i).Name <> "btnTransferir" Then
                ToolStrip1.Items.RemoveAt(i)
            End If
        Next
        AbrirPasta(ID, "folder", Nome.Replace("> ", ""), NomeDeUsuarioMega, SenhaDeUsuarioMega)
        Processando(Me, lblAguarde, "", True)
    End Sub

    ''' <summary>
    ''' Resets navigation to the account root. It removes every toolbar item above index 0, whatever
    ''' its name, then lists the root node and stores its id in LblRoot.
    ''' </summary>
    Private Sub PastaInicio(ByVal ID As String, ByVal Nome As String)
        If ToolStrip1.Items.Count > 1 Then
            For i As Integer = ToolStrip1.Items.Count - 1 To 1 Step -1
                ToolStrip1.Items.RemoveAt(i)
            Next
        End If
        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10015), False)
        Try
            client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
            nodes = client.GetNodes
            NoPai = nodes.Single(Function(n) n.Type = NodeType.Root)
            LblRoot.Text = NoPai.Id
            lblPastaAtual.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10030)
            lblPastaAtual.Tag = NoPai.Id
            LblSoNomePasta.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10030)
            ' Passing NoPai.Id lists the root's children, and lblPastaAtual.Tag now holds the same
            ' id for later reloads.
            ListarPastasMega(ListView1, NoPai.Id, Me, lblAguarde, Icones_48x48)
            lblAguarde.Text = ""
            client.Logout()
        Catch ex As Exception
            Logerrors(ex)
            If client.IsLoggedIn Then
                client.Logout()
            End If
        End Try
        Processando(Me, lblAguarde, "", True)
    End Sub

    Private Sub BtnHome_ButtonClick(sender As Object, e As EventArgs) Handles BtnHome.ButtonClick
        ' LblRoot.Text holds the root id saved by the last PastaInicio call.
        PastaInicio(LblRoot.Text, "Início")
    End Sub

    ''' <summary>
    ''' When BtnDesconectar is still enabled, its click handler runs first so the disconnect logic
    ''' executes before the form closes.
    ''' </summary>
    Private Sub FrmMegaUpload_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        If BtnDesconectar.Enabled = True Then
            BtnDesconectar.PerformClick()
        End If


    End Sub


    Private Sub AbrirNoNavegadorPadrãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirNoNavegadorPadrãoToolStripMenuItem.Click
        If ListView1.Items.Count > 0 AndAlso ListView1.FocusedItem IsNot Nothing Then
            ' Sub-item 4 of a row holds its link, and rows with an empty link are ignored.
            Dim url = ListView1.Items(ListView1.FocusedItem.Index).SubItems(4).Text
            If url <> "" Then
                Funcoes.NavigateWebURL(url, "default")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Switches between two opposite menu states. Normal-folder actions are enabled when Opcao is
    ''' True, while the trash actions (restore and empty) are enabled only when Opcao is False.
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
    ''' Enables or disables only the group that fits the current location. The test is whether the
    ''' current-folder label text equals "lixeira" (trash). BtnRemover follows Opcao in both cases.
    ''' </summary>
    Private Sub HabilitarMenu(Opcao As Boolean)

        If lblPastaAtual.Text.ToLower <> "lixeira" Then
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


        BtnRemover.Enabled = Opcao

    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

        ' Everything is disabled first, so when the selection is cleared the selection-dependent
        ' actions stay off.
        Call HabilitarMenu(False)

        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems.Count > 0 Then
                Call HabilitarMenu(True)
            Else
                Call HabilitarMenu(False)
            End If
        End If

    End Sub

    Private Sub BtnVisualizarIconesGrandes_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesGrandes.Click
        ' The numbers saved to the INI file for each view (LargeIcon 0, Details 1, SmallIcon 2,
        ' List 3) equal the values of the WinForms View enum.
        ListView1.View = View.LargeIcon
        btnVisualizarIconesGrandes.Checked = True
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        'Salvando Visualização
        modINI.WriteIni(ArquivoINI, "MegaUpload", "Visualização", 0)
    End Sub

    Private Sub BtnVisualizarIconesPequenos_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesPequenos.Click
        ListView1.View = View.SmallIcon
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = True
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        'Salvando Visualização
        modINI.WriteIni(ArquivoINI, "MegaUpload", "Visualização", 2)
    End Sub

    Private Sub BtnVisualizarLista_Click(sender As Object, e As EventArgs) Handles btnVisualizarLista.Click
        ListView1.View = View.List
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = True
        btnVisualizarDetalhes.Checked = False
        'Salvando Visualização
        modINI.WriteIni(ArquivoINI, "MegaUpload", "Visualização", 3)
    End Sub

    Private Sub BtnVisualizarDetalhes_Click(sender As Object, e As EventArgs) Handles btnVisualizarDetalhes.Click
        ListView1.View = View.Details
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = True
        'Salvando Visualização
        modINI.WriteIni(ArquivoINI, "MegaUpload", "Visualização", 1)
    End Sub

    Private Sub BtnRemover_Click(sender As Object, e As EventArgs) Handles BtnRemover.Click
        Dim Conta As Integer = 0
        ' When the trash is being shown, deletion is permanent; everywhere else the nodes are
        ' moved to the trash.
        Dim moverParaLixeira = IIf(lblPastaAtual.Text.ToLower = "lixeira", False, True)
        If ListView1.SelectedItems.Count <> 0 Then
            If MsgBox("Deseja excluir o(s) pasta(as) e/ou arquivo(s) selecionado(s) ?", vbQuestion + vbYesNo, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", 10007)) = vbYes Then
                Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10015), False)
                Try
                ' One login covers the whole batch. The node list is fetched again for each item,
                ' so each lookup sees the state left by the previous deletion.
                client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
                For i = 0 To ListView1.SelectedItems.Count - 1
                    Dim Item = ListView1.SelectedItems.Item(i)
                    Dim iID = CStr(Item.Tag)
                    Dim Nome = Item.Text
                    Processando(Me, lblAguarde, "Processando exclusão " & Nome & "... ", False)
                    nodes = client.GetNodes
                    ' Single throws when no node, or more than one node, has the id. That
                    ' exception ends the loop, so the remaining selected items are not deleted.
                    NoPai = nodes.Single(Function(n) n.Id = iID.Trim)
                    Dim resultado = client.Delete(NoPai, moverParaLixeira)
                Next
                client.Logout()
                Catch ex As Exception
                    Logerrors(ex)
                    If client.IsLoggedIn Then
                        client.Logout()
                    End If
                End Try
                'Chamar pasta atual
                AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
                Processando(Me, lblAguarde, "", True)
            End If
        End If
    End Sub

    Private Sub BtnCriarPasta_Click(sender As Object, e As EventArgs) Handles btnCriarPasta.Click
        ' A folder can be created only when a current folder is set and it is not the trash.
        If lblPastaAtual.Text <> "" And lblPastaAtual.Text.ToLower <> "lixeira" Then
            ' The name box is cleared before the dialog opens, so a name typed earlier is not
            ' reused.
            FrmCriarPasta.TxtNovaPasta.Text = ""
            FrmCriarPasta.TxtNovaPasta.Focus()
            FrmCriarPasta.Enabled = True
            If FrmCriarPasta.ShowDialog(Me) = DialogResult.OK Then
                Dim NovoDiretorioNome = FrmCriarPasta.TxtNovaPasta.Text
                Dim iID = CStr(lblPastaAtual.Tag)
                Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10015), False)
                Try
                client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
                nodes = client.GetNodes
                NoPai = nodes.Single(Function(n) n.Id = iID.Trim)
                ' The new folder is created under the node whose id is in lblPastaAtual.Tag.
                Dim myDir = client.CreateFolder(NovoDiretorioNome, NoPai)
                client.Logout()
                Catch ex As Exception
                    Logerrors(ex)
                    If client.IsLoggedIn Then
                        client.Logout()
                    End If
                End Try
                ' The current folder is reloaded with lBotao False, so the list shows the new
                ' folder without adding a breadcrumb button.
                AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
                Processando(Me, lblAguarde, "", True)
            End If
        Else
            MsgBox("Não é possível criar pasta na Lixeira!", vbInformation, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", 10007))
        End If

    End Sub

    ''' <summary>
    ''' After the user picks an existing local directory, each selected item with a non-empty name
    ''' gets a MEGA download link. The link is opened in the default browser, and the browser
    ''' carries out the transfer.
    ''' </summary>
    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Dim Conta As Integer = 0
        If ListView1.SelectedItems.Count <> 0 Then
            If FolderBrowser1.ShowDialog = DialogResult.OK Then
                Dim Onde As String = FolderBrowser1.SelectedPath
                If IO.Directory.Exists(Onde) = True Then
                    ListView1.Cursor = Cursors.WaitCursor
                    Dim NomeArquivo As String
                    Try
                    client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
                    For i = 0 To ListView1.SelectedItems.Count - 1
                        Dim Item = ListView1.SelectedItems.Item(i)
                        Dim iID = CStr(Item.Tag)
                        NomeArquivo = Item.Name

                        Dim Nome = Item.Text
                        If Nome <> "" Then
                            Processando(Me, lblAguarde, "Abrindo link para " & Nome & "... ", False)
                            nodes = client.GetNodes
                            ' A lookup failure here ends the loop through the catch block, so no
                            ' links are opened for the remaining items.
                            NoPai = nodes.Single(Function(n) n.Id = iID.Trim)

                            Dim uri = client.GetDownloadLink(NoPai)
                            NavigateWebURL(uri.AbsoluteUri, "default")

                        End If
                    Next
                    client.Logout()
                    Catch ex As Exception
                        Logerrors(ex)
                        If client.IsLoggedIn Then
                            client.Logout()
                        End If
                    End Try
                    Processando(Me, lblAguarde, "", True)
                    ListView1.Cursor = Cursors.Default
                End If
            End If
        End If
    End Sub
End Class
