' Captures a rectangle of the screen and saves it as a PNG. The Selecionar button shows
' FrmAreaTela, whose Bounds later define the capture rectangle. Capturar hides both windows,
' copies those screen pixels into PictureBox1 and enlarges this form to preview them. Salvar
' writes the preview through a save dialog. Window resizing follows the mouse: MouseMove picks a
' ResizeDirection near the edges and stores it in ResizeDir, and MouseDown passes that direction
' to Windows as a non-client click.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class FrmCapturarTela

    Private m_MouseCoords
    Private panelBounds As Rectangle
    Dim rs As New Resizer

    Public Enum ResizeDirection
        None
        Left
        TopLeft
        Top
        TopRight
        Right
        BottomRight
        Bottom
        BottomLeft
    End Enum

    Dim DragStartPosition As Point = Point.Empty

    ''' <summary>
    ''' Width in pixels of the edge band that counts as a resize handle. On a form 390 wide, X
    ''' greater than 384 falls in the right band.
    ''' </summary>
    Private Const BorderWidth As Integer = 6
    Private _resizeDir As ResizeDirection = ResizeDirection.None

    ''' <summary>
    ''' Setting the direction also swaps the cursor. Opposite edges share a cursor, and so do
    ''' opposite corners; None falls through to the default arrow.
    ''' </summary>
    Public Property ResizeDir() As ResizeDirection
        Get
            Return _resizeDir
        End Get
        Set(ByVal value As ResizeDirection)
            _resizeDir = value
            Select Case value
                Case ResizeDirection.Left
                    Me.Cursor = Cursors.SizeWE
                Case ResizeDirection.Right
                    Me.Cursor = Cursors.SizeWE
                Case ResizeDirection.Top
                    Me.Cursor = Cursors.SizeNS
                Case ResizeDirection.Bottom
                    Me.Cursor = Cursors.SizeNS
                Case ResizeDirection.BottomLeft
                    Me.Cursor = Cursors.SizeNESW
                Case ResizeDirection.TopRight
                    Me.Cursor = Cursors.SizeNESW
                Case ResizeDirection.BottomRight
                    Me.Cursor = Cursors.SizeNWSE
                Case ResizeDirection.TopLeft
                    Me.Cursor = Cursors.SizeNWSE
                Case Else
                    Me.Cursor = Cursors.Default
            End Select
        End Set
    End Property

    Private storedx, storedy As Integer
    ''' <summary>
    ''' Remembers the grab point in Panel2 coordinates so that MouseMove can move the form by the
    ''' difference.
    ''' </summary>
    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    ''' <summary>
    ''' Because Panel2 moves with the form, e.X stays relative to the original grab point. Pressing
    ''' at X=10 and moving to X=15 shifts Left by 5.
    ''' </summary>
    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Left = e.X - storedx + Left
            Top = e.Y - storedy + Top
        End If
    End Sub

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTBORDER As Integer = 18
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const HTCAPTION As Integer = 2
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14

    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' ReleaseCapture frees the mouse capture the control took on mouse-down. Windows then treats
    ''' the WM_NCLBUTTONDOWN with HTCAPTION as a caption press and runs its own move loop.
    ''' </summary>
    Private Sub MoveForm()
        ReleaseCapture()
        SendMessage(Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

    ''' <summary>
    ''' Maps the enum to the matching Win32 hit-test code. None leaves the -1 value in place, so no
    ''' message is sent and a plain click inside the form does nothing.
    ''' </summary>
    Private Sub ResizeForm(ByVal direction As ResizeDirection)
        Dim dir As Integer = -1
        Select Case direction
            Case ResizeDirection.Left
                dir = HTLEFT
            Case ResizeDirection.TopLeft
                dir = HTTOPLEFT
            Case ResizeDirection.Top
                dir = HTTOP
            Case ResizeDirection.TopRight
                dir = HTTOPRIGHT
            Case ResizeDirection.Right
                dir = HTRIGHT
            Case ResizeDirection.BottomRight
                dir = HTBOTTOMRIGHT
            Case ResizeDirection.Bottom
                dir = HTBOTTOM
            Case ResizeDirection.BottomLeft
                dir = HTBOTTOMLEFT
        End Select

        If dir <> -1 Then
            ReleaseCapture()
            SendMessage(Handle, WM_NCLBUTTONDOWN, dir, 0)
        End If
    End Sub

    ''' <summary>
    ''' Shrinks the form to its toolbar size and drops TopMost so FrmAreaTela can show above it.
    ''' </summary>
    Private Sub BtnSelecionar_Click(sender As Object, e As EventArgs) Handles btnSelecionar.Click
        Me.TopMost = False
        Me.Size = New Point(390, 73)
        FrmAreaTela.Show()
    End Sub

    Private Sub FrmCapturarTela_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Configuration is loaded before translation, presumably so that Idiomas holds the chosen
        ' language when the texts are applied.
        bancodedados.ConsultarConfiguracoes()
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "capturaimagem", Me)

        Me.Text = Idiomas._CapturarTela
        Me.Size = New Point(390, 73)
        Me.TopMost = True

    End Sub

    Private Sub BtnCapturar_Click(sender As Object, e As EventArgs) Handles btnCapturar.Click


        ' Both windows are hidden before the copy so that neither appears in the captured pixels.
        FrmAreaTela.Hide()
        Me.Hide()
        Dim r As Rectangle = FrmAreaTela.Bounds
        Dim area As New Bitmap(r.Width, r.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim G As Graphics = Graphics.FromImage(area)

        ' Copies the screen area starting at the picker's top-left into the bitmap's origin, at
        ' the picker's size.
        G.CopyFromScreen(r.X, r.Y, 0, 0, r.Size, CopyPixelOperation.SourceCopy)
        G.Dispose()
        PictureBox1.Margin = New Padding(5)
        PictureBox1.Padding = New Padding(5)
        ' The old image is disposed only after the new one is assigned, so PictureBox1 never holds
        ' a disposed bitmap.
        Dim imagemAnterior As Image = PictureBox1.Image
        PictureBox1.Image = area
        If imagemAnterior IsNot Nothing Then imagemAnterior.Dispose()

        ' Grows the form to make room for the preview and brings it back on top.
        Me.Size = New Point(390, 250)
        Me.TopMost = True
        Me.Show()

    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Dim pastaDestino As String = bancodedados.PastaImagens
        Dim dataAgora As Date = FormatDateTime(Date.Now, DateFormat.GeneralDate)
        Dim tempo = dataAgora.ToString
        ' The suggested name is the image folder, plus the localized image word, plus the current
        ' date-time with slashes, spaces and colons removed, plus ".png".
        Dim NomeArquivo As String = pastaDestino & Idiomas._Imagem & tempo.Replace("/", "").Replace(" ", "").Replace(":", "") & ".png"
        Dim saveFile As New SaveFileDialog

        Try
            ' Nothing is saved until a capture exists.
            If IsNothing(PictureBox1.Image) Then
            Else
                saveFile.Title = Idiomas._Salvar
                saveFile.FileName = NomeArquivo
                saveFile.InitialDirectory = pastaDestino
                saveFile.DefaultExt = "*.png"
                saveFile.Filter = Idiomas._Imagem & " (*.png) |*.png"

                Dim resultado As DialogResult = saveFile.ShowDialog
                If resultado = Windows.Forms.DialogResult.OK Then
                    Dim name As String = saveFile.FileName
                    Dim arquivo As String = System.IO.Path.GetFileName(name)
                    Dim diretorio As String = System.IO.Path.GetDirectoryName(name)

                    ' A chosen name without the localized image word gets that word prepended. For
                    ' example, "shot.png" in a folder becomes folder\ + word + "shot.png".
                    If arquivo.IndexOf(Idiomas._Imagem) = -1 Then
                        name = diretorio & "\" & Idiomas._Imagem & arquivo
                    End If

                    PictureBox1.Image.Save(name, System.Drawing.Imaging.ImageFormat.Png)

                End If

            End If
        Catch ex As Exception
            ' Save errors are logged rather than shown or rethrown.
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ctrl+F8, Ctrl+F9 and Ctrl+F10 run the select, capture and save buttons through PerformClick,
    ''' so they behave the same as clicking.
    ''' </summary>
    Private Sub FrmCapturarTela_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If e.Control And e.KeyCode = Keys.F8 Then
            btnSelecionar.PerformClick()
        ElseIf e.Control And e.KeyCode = Keys.F9 Then
            btnCapturar.PerformClick()
        ElseIf e.Control And e.KeyCode = Keys.F10 Then
            btnSalvar.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' ResizeDir was already set by the last MouseMove. A maximized form is never resized this way.
    ''' </summary>
    Private Sub FrmCapturarTela_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = MouseButtons.Left And Me.WindowState <> FormWindowState.Maximized Then
            ResizeForm(ResizeDir)
        End If
    End Sub

    ''' <summary>
    ''' The corners are tested before the single edges, so a point inside both bands is treated as a
    ''' corner rather than an edge.
    ''' </summary>
    Private Sub FrmCapturarTela_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        If e.Location.X < BorderWidth And e.Location.Y < BorderWidth Then
            ResizeDir = ResizeDirection.TopLeft
        ElseIf e.Location.X < BorderWidth And e.Location.Y > (Height - BorderWidth) Then
            Exit Sub
        ElseIf e.Location.X > (Width - BorderWidth) And e.Location.Y > (Height - BorderWidth) Then
            ResizeDir = ResizeDirection.BottomRight
        ElseIf e.Location.X > (Width - BorderWidth) And e.Location.Y < BorderWidth Then
            ResizeDir = ResizeDirection.TopRight
        Else
            If e.Location.X < BorderWidth Then
                Exit Sub
            ElseIf e.Location.X > (Width - BorderWidth) Then
                ResizeDir = ResizeDirection.Right
            ElseIf e.Location.Y < BorderWidth Then
                ResizeDir = ResizeDirection.Top
            ElseIf e.Location.Y > (Height - BorderWidth) Then
                ResizeDir = ResizeDirection.Bottom
            Else
                ResizeDir = ResizeDirection.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the direction and restores the default cursor once the pointer leaves the form.
    ''' </summary>
    Private Sub FrmCapturarTela_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave
        ResizeDir = ResizeDirection.None
    End Sub

    Private Sub FrmCapturarTela_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Closing this form also closes the area picker, so it is not left on screen.
        FrmAreaTela.Close()

        Dim gccore As New clsMemory
        gccore = Nothing

        Me.Dispose()

    End Sub

End Class
