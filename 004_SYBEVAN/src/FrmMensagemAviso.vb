''' <summary>
''' Warning list shown after an import or an update with errors: the summary in txtAviso and one
''' line per problem in ListBox1.
''' </summary>
Public Class FrmMensagemAviso
    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Sub FrmMensagemAviso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitulo.Text = Me.Text
        themes.ThemeBotoes(btnOk, False)
    End Sub

    Private Sub PainelTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PainelTitulo.MouseDown, lblTitulo.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Handle, &HA1, 2, 0)
        End If
    End Sub
End Class
