''' <summary>
''' Header of a language file (author, file name, key, date, title, icon, version) edited before
''' the file is saved; FrmEditorIdiomaXml fills the boxes and reads them back after OK.
''' </summary>
Public Class FrmEditorIdiomaXmlNovo
    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Sub FrmEditorIdiomaXmlNovo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        themes.ThemeBotoes(btnOk, False)
        themes.ThemeBotoes(btnCancelar, False)
        ' The icon is chosen with the flag picker; the key (the language's culture name) is typed here.
        txtIcon.ReadOnly = True
    End Sub

    Private Sub PainelTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PainelTitulo.MouseDown, lblTitulo.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Handle, &HA1, 2, 0)
        End If
    End Sub
End Class
