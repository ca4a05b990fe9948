Imports System.IO

''' <summary>
''' Shows the program's update history, the file historico.txt beside the program.
''' </summary>
Public Class FrmHistoricoUpdate
    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Sub FrmHistoricoUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        themes.ThemeBotoes(btnOk, False)
        ' The history file is looked up only in the program's own folder, whatever the working
        ' directory is.
        Dim Arquivo As String = Path.Combine(Application.StartupPath, "historico.txt")
        txtHistorico.Text = Application.ProductName & " " & Application.ProductVersion & vbCrLf & vbCrLf
        ' A missing file leaves just the product name and version heading, and no error is shown.
        If File.Exists(Arquivo) Then txtHistorico.AppendText(File.ReadAllText(Arquivo))
        ' The caret moves back to the start, so the window opens at the top of the text rather
        ' than after the appended history.
        txtHistorico.SelectionStart = 0
    End Sub

    Private Sub PainelTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PainelTitulo.MouseDown, lblTitulo.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            ' Releasing the mouse capture first lets this message start a window drag, as a press
            ' on a title bar would.
            SendMessage(Handle, &HA1, 2, 0)
        End If
    End Sub
End Class
