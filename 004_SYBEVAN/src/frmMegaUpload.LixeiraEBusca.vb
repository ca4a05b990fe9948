' Partial form code that drives a cloud storage account through MegaApiClient: renaming,
' uploading, moving and deleting nodes, opening the trash, searching by name, and a startup
' connection check. Each action logs in with the stored credentials, reloads the full node list
' with GetNodes, finds its nodes by id, calls the client and logs out. It then redraws ListView1
' through AbrirPasta or ListarPastasMega. The form's labels carry the navigation state between
' handlers: lblPastaAtual.Tag holds the current folder id and lblPastaAtual.Text holds its display
' name. Option Compare Text makes every = and <> string comparison here case-insensitive,
' including the ones inside lambdas.
Option Compare Text
Imports CG.Web.MegaApiClient
Partial Public Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Renames the focused ListView item. Each item's Tag holds its node id, which is how the
    ''' remote node is found again.
    ''' </summary>
    Private Sub BtnRenomear_Click(sender As Object, e As EventArgs) Handles btnRenomear.Click
        If ListView1.Items.Count > 0 AndAlso ListView1.FocusedItem IsNot Nothing Then
            Dim TagId As String = ListView1.Items(ListView1.FocusedItem.Index).Tag
            Dim oldTextoPesquisado As String = ListView1.Items(ListView1.FocusedItem.Index).Name
            Dim TextoPesquisado1 As String = ListView1.Items(ListView1.FocusedItem.Index).Text


            If TextoPesquisado1 <> "" Then
                My.Computer.Audio.Play(My.Resources.RenameSom, AudioPlayMode.Background)
                ' InputBox returns an empty string when the user cancels, so the check below
                ' treats cancel the same as an empty name.
                Dim InputTextnovoarquivo As String = InputBox("Digite o novo nome:", "Renomear", TextoPesquisado1)

                If InputTextnovoarquivo <> "" Then
                    If MsgBox("Deseja renomear o arquivo '" & TextoPesquisado1 & "' para '" & InputTextnovoarquivo & "' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007")) = vbYes Then
                        ' Passing False shows the busy message and True clears it again. The clear
                        ' at the end of this block runs on both the success and the error path.
                        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
                        Try
                        client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
                        'para capturar a pasta pai
                        nodes = client.GetNodes()
                        ' Single throws if no node or more than one node has this id. The Catch
                        ' below logs that error and logs the client out.
                        NoPai = nodes.Single(Function(n) n.Id = TagId)
                        'iniciando o procesamento, renomeando o item.
                        Dim NomeNovo As INode = client.Rename(NoPai, InputTextnovoarquivo)
                        'desloga do mega
                        client.Logout()
                        ' Reloads the folder that was open before, so the new name appears in the
                        ' list.
                        AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
                        Catch ex As Exception
                            ErrorLogs.Logerrors(ex)
                            ' Logs out only if the failure happened after the login succeeded.
                            If client.IsLoggedIn Then
                                client.Logout()
                            End If
                        End Try
                        Processando(Me, lblAguarde, "", True)
                    Else
                    End If
                Else
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uploads the chosen files into the folder whose id is in lblPastaAtual.Tag.
    ''' </summary>
    Private Sub BtnTransferir_Click(sender As Object, e As EventArgs) Handles btnTransferir.Click
        'Para verificar se o usuario está no diretorio da lixeira, pois não pode transferir arquivos para a lixeira    
        If lblPastaAtual.Text.ToLower = "lixeira" Then
            MsgBox("Não é possível transferir arquivos para a Lixeira!", MsgBoxStyle.Information, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
            Exit Sub
        End If

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
            client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
            'para capturar a pasta pai
            nodes = client.GetNodes()
            NoPai = nodes.Single(Function(n) n.Id = lblPastaAtual.Tag)

            'para selecionar os arquivos a serem transferidos
            For Each arquivo As String In OpenFileDialog1.FileNames
                ' The status text is set and then cleared around each file. A failing file
                ' therefore leaves the message showing, which is why the Catch clears it.
                Processando(Me, lblAguarde, "Processando " & arquivo & "... ", False)
                Dim uploadedFile As INode = client.UploadFile(arquivo, NoPai)
                Processando(Me, lblAguarde, "", True)
            Next
            client.Logout()
            'para atualizar a lista(listview) de arquivos/pastas conforme o diretório(pasta) atual...
            AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                If client.IsLoggedIn Then
                    client.Logout()
                End If
                Processando(Me, lblAguarde, "", True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the account's trash node and makes it the current folder.
    ''' </summary>
    Private Sub BtnLixeira_Click(sender As Object, e As EventArgs) Handles btnLixeira.Click
        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
        Try
            'para conectar com o mega
            client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
            nodes = client.GetNodes()

            'para capturar a pasta pai
            NoPai = nodes.Single(Function(n) n.Type = NodeType.Trash)

            ' These labels are the shared state: the "Lixeira" text enables the clear-trash button
            ' and blocks upload, and the Tag id is what later refreshes reopen.
            LblRoot.Text = NoPai.Id
            lblPastaAtual.Text = "Lixeira"
            lblPastaAtual.Tag = NoPai.Id
            LblSoNomePasta.Text = "Lixeira"
            'para listar as pastas neste diretorio
            ListarPastasMega(ListView1, NoPai.Id, Me, lblAguarde, Icones_48x48)
            client.Logout()
            ' Menu actions are enabled only when the trash contains something.
            If ListView1.Items.Count > 0 Then
                HabilitarMenu(True)
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            If client.IsLoggedIn Then
                client.Logout()
            End If
        End Try
        Processando(Me, lblAguarde, "", True)
    End Sub

    ''' <summary>
    ''' Moves the focused item into a destination the user picks in FrmMegaMover.
    ''' </summary>
    Private Sub BtnMoverPara_Click(sender As Object, e As EventArgs) Handles btnMoverPara.Click
        ' The message does not stop the handler, so the focused item is still offered for the move
        ' afterwards.
        If ListView1.SelectedItems.Count > 1 Then
            MsgBox("Esta versão só permite mover apenas um arquivo ou pasta por vez!", MsgBoxStyle.Information, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
        End If

        If ListView1.Items.Count > 0 AndAlso ListView1.FocusedItem IsNot Nothing Then
            Dim TextoPesquisado1 As String = ListView1.Items(ListView1.FocusedItem.Index).Text
            Dim TagId As String = ListView1.Items(ListView1.FocusedItem.Index).Tag

            Dim FormMover As New FrmMegaMover()

            ' The busy state is set before the dialog opens and cleared at the end of this block,
            ' whether the move is confirmed, cancelled or fails.
            Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
            FormMover.LblIdOrigem.Text = TagId
            FormMover.LblOrigem.Text = "Origem: " & TextoPesquisado1
            Dim RetornoFormMover = FormMover.ShowDialog()

            If RetornoFormMover = Windows.Forms.DialogResult.OK Then
                ' The mover form passes back the destination node id through this label.
                Dim TagIdDestino As String = FormMover.lblArquivo.Text
                ' Unlike AndAlso, And evaluates both conditions; either id being empty skips the
                ' move.
                If (TagId <> "") And (TagIdDestino <> "") Then
                    Try
                    client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)

                    nodes = client.GetNodes()

                    Dim SelecionandoNoDestino As INode = nodes.Single(Function(n) n.Id = TagIdDestino)
                    Dim SelecionandoNoOrigem As INode = nodes.Single(Function(n) n.Id = TagId)

                    Dim MovendoNo As INode = client.Move(SelecionandoNoOrigem, SelecionandoNoDestino)

                    client.Logout()
                    AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
                    Catch ex As Exception
                        ErrorLogs.Logerrors(ex)
                        If client.IsLoggedIn Then
                            client.Logout()
                        End If
                    End Try
                End If
            End If
            Processando(Me, lblAguarde, "", True)
        End If
    End Sub

    ''' <summary>
    ''' Permanently deletes every item listed while the trash view is open.
    ''' </summary>
    Private Sub BtnLimparLixeira_Click(sender As Object, e As EventArgs) Handles btnLimparLixeira.Click
        Dim TagCloudItem As ListViewItem
        Dim Itens As Integer = 0
        ' The list must be showing the trash, which the label check confirms, and it must have
        ' items.
        If ListView1.Items.Count > 0 AndAlso lblPastaAtual.Text.ToLower = "lixeira" Then
            If MsgBox("Deseja limpar a lixeira ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007")) = vbYes Then

                Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)

                Try
                client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)
                ' Deletes every item currently in ListView1, which is showing the trash.
                Do While Itens <= ListView1.Items.Count - 1
                    TagCloudItem = ListView1.Items(Itens)
                    Dim TagId As String = TagCloudItem.Tag
                    Dim oldTextoPesquisado As String = TagCloudItem.Text

                    Processando(Me, lblAguarde, "Excluindo " & oldTextoPesquisado & "...", False)
                    ' The node list is fetched again on every pass before the next item is looked
                    ' up.
                    nodes = client.GetNodes()
                    NoPai = nodes.Single(Function(n) n.Id = TagId)
                    ' Passing False to Delete removes the node permanently instead of moving it to
                    ' the trash.
                    Dim DeletarNo As INode = client.Delete(NoPai, False)

                    Itens = Itens + 1
                Loop
                client.Logout()
                Catch ex As Exception
                    ErrorLogs.Logerrors(ex)
                    If client.IsLoggedIn Then
                        client.Logout()
                    End If
                End Try
                Processando(Me, lblAguarde, "Atualizando lixeira...", False)
                ' The view is refreshed whatever happened, so it shows what actually remains in
                ' the trash.
                AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
                Processando(Me, lblAguarde, "", True)
            Else
            End If
        End If
    End Sub

    Private Sub FrmMegaUpload_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 runs the same action as the home button.
        If e.KeyCode = Keys.F5 Then BtnHome.PerformClick()
    End Sub

    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.F5 Then BtnHome.PerformClick()
    End Sub

    ''' <summary>
    ''' Finds the first node whose name matches and lists its contents as a search result.
    ''' </summary>
    Private Sub Buscar(ByVal Nome As String)

        ' Removes toolstrip items from the end down to index 1, so the indices still to be removed
        ' stay valid and item 0 is kept.
        For i As Integer = ToolStrip1.Items.Count - 1 To 1 Step -1
            ToolStrip1.Items.RemoveAt(i)

        Next

        Processando(Me, lblAguarde, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
        Try
            client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)

            nodes = client.GetNodes()
            'Se nem um nó tiver o nome pesquisado, o aplicativo lançará um erro de exceção

            'para capturar a pasta com o nome pesquisado
            NoPai = nodes.First(Function(n) n.Name = Nome)

            LblRoot.Text = NoPai.Id
            lblPastaAtual.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10030")
            lblPastaAtual.Tag = NoPai.Id
            LblSoNomePasta.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10030")
            'para listar as pastas neste diretorio
            ListarPastasMega(ListView1, NoPai.Id, Me, lblAguarde, Icones_48x48)
            lblAguarde.Text = ""

            client.Logout()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            If client.IsLoggedIn Then
                client.Logout()
            End If
            MsgBox(ex.Message)
        End Try
        Processando(Me, lblAguarde, "", True)
    End Sub
    Private Sub BtnProcurar_Click(sender As Object, e As EventArgs) Handles BtnProcurar.Click
        ' Leading and trailing spaces are trimmed before the exact name match.
        Buscar(txtPesquisar.Text.Trim())
    End Sub

    Private Sub TxtPesquisar_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPesquisar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key press keeps Enter from reaching the text box after the search
            ' starts.
            e.SuppressKeyPress = True
            Buscar(txtPesquisar.Text.Trim())
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Runs the connection check once after the form opens.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first stops the check from repeating.
        Timer1.Enabled = False
        If ConectarMegaUpload(NomeDeUsuarioMega, SenhaDeUsuarioMega) = False Then
            Try
                Dim x = 0
                While x <= FrmTelaInicial.ControleTab.TabPages.Count - 1
                    Dim tag As String = CStr(FrmTelaInicial.ControleTab.TabPages(x).Tag)
                    ' The text after the first "#" in the tab's Tag is compared with "mega". For
                    ' "3#mega", InStr gives 2 and Mid starts at 3, giving "mega". A tag with no
                    ' "#" makes InStr return 0, so the whole tag is compared.
                    Dim ClassesSistemas As String = Mid(tag, InStr(tag, "#") + 1, Len(tag))
                    If ClassesSistemas = "mega" Then
                        ' Only the first matching tab is removed. The connections panel is hidden
                        ' when no tabs remain.
                        FrmTelaInicial.ControleTab.TabPages.RemoveAt(x)
                        If FrmTelaInicial.ControleTab.TabPages.Count = 0 Then FrmTelaInicial.PainelConexoes.Visible = False
                        Exit While
                    End If
                    x = x + 1
                End While
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
            End Try
            Me.Close()
        Else

        End If

        'para ativar o botão Favoritos da Nuvem
        If EhFavoritoCloud("mega") = True Then
            BtnFavoritos.Visible = True
        Else
            BtnFavoritos.Visible = False
        End If
    End Sub

End Class
