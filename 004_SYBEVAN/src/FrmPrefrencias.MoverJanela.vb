' Lets the user drag the form by Panel2: mouse-down stores the grab point, and left-button moves
' shift the form by the cursor's offset from it.
Partial Public Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e.X is relative to the panel, so subtracting the grab point gives the movement:
            ' grabbed at 10 and moved to 25 shifts the form right by 15.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

End Class
