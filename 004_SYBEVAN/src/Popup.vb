' Shows a PopupNotifier toast with the given title and message in black Arial 10 with a close
' button. The image is looked up by resource name, with erro64x64 as the default. Any failure is
' logged rather than raised.
Imports Tulpep.NotificationWindow

Module Popup
    Public Sub PopupShow(Titulo As String, mensagem As String, Optional Imagem As String = "erro64x64")

        Try
            Dim notificacao As New PopupNotifier
            notificacao.TitleText = Titulo
            notificacao.ContentText = mensagem
            notificacao.IsRightToLeft = False
            notificacao.ShowCloseButton = True
            notificacao.ContentColor = Color.Black
            notificacao.ContentFont = New Font("Arial", 10)
            ' ResourceManager.GetObject returns Nothing for an unknown name, so the popup then
            ' shows without an image.
            notificacao.Image = My.Resources.ResourceManager.GetObject(Imagem)
            notificacao.Popup()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub


End Module
