' Extends ComboBox to draw a border in a chosen color on top of the normal rendering. WndProc lets
' the base control paint first. On each WM_PAINT it then draws a rectangle around the edge and a
' vertical separator beside the drop-down button. Setting BorderColor invalidates the control, so
' the next paint pass uses the new color.
Imports System.Drawing
Imports System.Windows.Forms
Public Class NewComboBox
    Inherits ComboBox

    ''' <summary>
    ''' 15 is the Win32 WM_PAINT message code (0x000F).
    ''' </summary>
    Private Const WM_PAINT As Integer = 15
    ''' <summary>
    ''' The system's scroll-arrow width is taken as the drop-down button's width to position the
    ''' separator line.
    ''' </summary>
    Private buttonWidth As Integer = SystemInformation.HorizontalScrollBarArrowWidth
    Private _borderColor As Color = Color.Blue
    Public Property BorderColor() As Color
        Get
            Return Me._borderColor
        End Get
        Set(ByVal value As Color)
            Me._borderColor = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' Simple style has no drop-down button, so it gets neither the border nor the separator.
        If m.Msg = WM_PAINT AndAlso Me.DropDownStyle <> ComboBoxStyle.Simple Then
            Using g As Graphics = Graphics.FromHwnd(Me.Handle)
                Using borderPen As New Pen(Me._borderColor)
                    g.DrawRectangle(borderPen, 0, 0, Me.Width - 1, Me.Height - 1)
                    ' Popup style moves the separator one pixel left. With Width 120 and
                    ' buttonWidth 17, the line sits at x=103 normally and at x=102 for Popup.
                    Dim edge As Integer = If(Me.FlatStyle = FlatStyle.Popup, 1, 0)
                    g.DrawLine(borderPen, (Me.Width - Me.buttonWidth - edge), 0, (Me.Width - Me.buttonWidth - edge), Me.Height)
                End Using
            End Using
        End If
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Using b As New SolidBrush(Me.BackColor)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
            e.Graphics.DrawRectangle(Pens.DarkGray, 0, 0, Me.ClientSize.Width - 1, Me.ClientSize.Height - 1)
        End Using
    End Sub
End Class
