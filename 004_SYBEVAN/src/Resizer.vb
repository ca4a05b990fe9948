''' <summary>
''' Keeps the original bounds of every control inside a container, relative to the container's
''' size, so the layout can be scaled when the container changes size.
''' </summary>
Public Class Resizer

    Private ControlInfo As New Dictionary(Of Control, RectangleF)

    ''' <summary>
    ''' Records thisCtrl's children, and their children in turn, with their bounds as fractions of
    ''' the parent's client size. Calling it again for a control replaces what was recorded.
    ''' </summary>
    Public Sub FindAllControls(ByVal thisCtrl As Control)
        For Each ctl As Control In thisCtrl.Controls
            Dim largura As Single = Math.Max(1, thisCtrl.ClientSize.Width)
            Dim altura As Single = Math.Max(1, thisCtrl.ClientSize.Height)
            ControlInfo(ctl) = New RectangleF(ctl.Left / largura, ctl.Top / altura, ctl.Width / largura, ctl.Height / altura)
            If ctl.HasChildren Then FindAllControls(ctl)
        Next
    End Sub

End Class
