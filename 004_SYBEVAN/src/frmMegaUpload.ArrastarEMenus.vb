Option Compare Text

Imports System.Windows.Forms
Imports CG.Web.MegaApiClient

Partial Public Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' EVENTO DE DRAG-N-DROP 
    ''' Ao Soltar arquivos no ListView.
    ''' </summary>
    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        ' GetData returns Nothing when the dragged data holds no file list, and the check below
        ' then exits before any login.
        Dim sFiles() As String = e.Data.GetData(DataFormats.FileDrop)

        Try
            If IsNothing(sFiles) Then Exit Sub

            ' The refusal depends on the folder name shown in the label, so uploads are blocked
            ' whenever the trash is the folder on show.
            If lblPastaAtual.Text.ToLower = "lixeira" Then
                MsgBox("Não é possível transferir arquivos para a Lixeira!", MsgBoxStyle.Information, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
                Exit Sub
            End If

            'Conectar
            client.Login(NomeDeUsuarioMega, SenhaDeUsuarioMega)

            'Enumerando os Nós 
            nodes = client.GetNodes()

            ' The label's Tag holds the Id of the folder on show; Single throws when no node or
            ' more than one has that Id, and the Catch handles it.
            NoPai = nodes.Single(Function(n) n.Id = lblPastaAtual.Tag)

            'Processando
            For i As Integer = 0 To sFiles.Count - 1
                ' The status text is set before each upload and cleared after it, so it names the
                ' file being sent.
                Processando(Me, lblAguarde, "Processando " & sFiles(i) & "... ")
                Dim NoArquivo As CG.Web.MegaApiClient.INode = client.UploadFile(sFiles(i), NoPai)
                Processando(Me, lblAguarde, "", True)
            Next

            'Desconectar
            client.Logout()

        Catch ex As Exception
            ' A failure partway through keeps the files uploaded before it, since each upload is a
            ' separate call.
            Logerrors(ex)
            ' Logout is attempted only when the session is still open, so a failed login does not
            ' call it again.
            If client.IsLoggedIn Then client.Logout()
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            Processando(Me, lblAguarde, "", True)

            ' Runs after success and after failure, so the list shows whatever reached the server.
            AbrirPasta(lblPastaAtual.Tag, "folder", LblSoNomePasta.Text, NomeDeUsuarioMega, SenhaDeUsuarioMega, False)
        End Try
    End Sub

    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops get the Copy effect, and DragOver keeps it updated while the cursor
        ' moves.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub ListView1_DragOver(sender As Object, e As DragEventArgs) Handles ListView1.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        Dim MudarTipo As Boolean = SalvarFavoritosCloud("mega", "", "excluir")
        If MudarTipo = True Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub

    Private Sub MnuCriarPasta_Click(sender As Object, e As EventArgs) Handles MnuCriarPasta.Click
        ' The menu items reuse the button handlers through PerformClick, so both paths run the
        ' same code.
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

    Private Sub BtnInicio_Click(sender As Object, e As EventArgs) Handles BtnInicio.Click
        BtnHome.PerformButtonClick()
    End Sub

End Class
