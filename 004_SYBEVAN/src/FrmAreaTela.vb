''' <summary>
''' Translucent frame over the screen that marks the area FrmCapturarTela captures: drag inside to
''' move it, drag its border to resize it.
''' </summary>
Public Class FrmAreaTela
    ''' <summary>
    ''' Sending WM_NCLBUTTONDOWN with a hit-test code lets Windows run its own move or resize loop,
    ''' as if the caption or border were pressed.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTCAPTION As Integer = 2
    ''' <summary>
    ''' The resize strip is 6 px deep along each edge.
    ''' </summary>
    Private Const BorderWidth As Integer = 6

    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Hit-test codes by pointer position: the border resizes, the rest moves the frame.
    ''' </summary>
    Private Function AreaDoPonteiro(ByVal p As Point) As Integer
        ' For a width of 200, a point counts as the right edge when X is greater than 194.
        Dim esquerda As Boolean = p.X < BorderWidth, direita As Boolean = p.X > ClientSize.Width - BorderWidth
        Dim topo As Boolean = p.Y < BorderWidth, base As Boolean = p.Y > ClientSize.Height - BorderWidth
        ' These are the Win32 hit-test codes, 13 to 17 for the corners and 10 to 12 and 15 for the
        ' sides. Corners are tested first so that a corner point resizes both edges.
        If topo And esquerda Then Return 13
        If topo And direita Then Return 14
        If base And esquerda Then Return 16
        If base And direita Then Return 17
        If esquerda Then Return 10
        If direita Then Return 11
        If topo Then Return 12
        If base Then Return 15
        Return HTCAPTION
    End Function

    Private Sub FrmAreaTela_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        ' Each cursor matches the edge or corner code returned for the pointer position. Anywhere
        ' else the frame moves.
        Select Case AreaDoPonteiro(e.Location)
            Case 10, 11 : Cursor = Cursors.SizeWE
            Case 12, 15 : Cursor = Cursors.SizeNS
            Case 13, 17 : Cursor = Cursors.SizeNWSE
            Case 14, 16 : Cursor = Cursors.SizeNESW
            Case Else : Cursor = Cursors.SizeAll
        End Select
    End Sub

    Private Sub FrmAreaTela_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            ' The mouse capture taken on button-down is released so the system drag loop can take
            ' over.
            ReleaseCapture()
            SendMessage(Handle, WM_NCLBUTTONDOWN, AreaDoPonteiro(e.Location), 0)
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using caneta As New Pen(Color.Red, 2)
            ' Inset by 1 with a 2 px pen, the red frame stays inside the client area.
            e.Graphics.DrawRectangle(caneta, 1, 1, ClientSize.Width - 2, ClientSize.Height - 2)
        End Using
    End Sub
End Class
