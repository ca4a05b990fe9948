''' <summary>
''' Splash window that shows a message and a progress value, and can be updated from any thread. It
''' draws a black border, keeps its label and progress bar centred horizontally, and can be dragged
''' with the left mouse button. The drag state is shared by three handlers: MouseDown records the
''' offset, MouseMove repositions the form, and MouseUp ends the drag.
''' </summary>
Public Class FrmSplashScreen

    Private isMouseDown As Boolean = False
    Private mouseOffset As Point

    Private Delegate Sub UpdateProgressDelegate(ByVal msg As String, ByVal percentage As Integer)

    Public Sub UpdateProgress(ByVal msg As String, ByVal percentage As Integer)
        If Me.InvokeRequired Then
            ' Invoke re-runs this method on the UI thread and waits for it, so that call takes the
            ' Else branch.
            Me.Invoke(New UpdateProgressDelegate(AddressOf UpdateProgress), New Object() {msg, percentage})
        Else
            Label1.Text = msg
            ' An out-of-range value still updates the text; with Maximum 100, a value of 150
            ' leaves the bar as it was.
            If percentage >= ProgressBar1.Minimum AndAlso percentage <= ProgressBar1.Maximum Then
                ProgressBar1.Value = percentage
            End If
        End If
    End Sub

    Private Sub FrmSplashScreen_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' The one-pixel reduction keeps the right and bottom edges inside the client area; for
        ' 300×200 they fall at 299 and 199.
        Dim bounds As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        e.Graphics.DrawRectangle(Pens.Black, bounds)
    End Sub

    Private Sub FrmSplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Left = CType((Me.Width - Label1.Width) / 2, Integer)
        ProgressBar1.Left = CType((Me.Width - ProgressBar1.Width) / 2, Integer)
    End Sub

    Private Sub FrmSplashScreen_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Clicking at (10,5) stores (-10,-5); with the cursor at (410,305), MouseMove puts the
            ' form at (400,300).
            mouseOffset = New Point(-e.X, -e.Y)
            isMouseDown = True
        End If
    End Sub

    Private Sub FrmSplashScreen_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        If isMouseDown Then
            Dim mousePos As Point = Control.MousePosition
            mousePos.Offset(mouseOffset.X, mouseOffset.Y)
            Location = mousePos
        End If
    End Sub

    Private Sub FrmSplashScreen_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isMouseDown = False
        End If
    End Sub

    Private Sub Label1_SizeChanged(sender As Object, e As EventArgs) Handles Label1.SizeChanged
        Label1.Left = CType((Me.Width - Label1.Width) / 2, Integer)
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this window.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        End
    End Sub

End Class
