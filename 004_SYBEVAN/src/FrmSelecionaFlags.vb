' Lets the user pick a language flag from the PNG images in the "idiomas" folder beside the
' executable, then closes with OK and leaves the chosen name, uppercase and without extension, in
' lblFlag. Escape closes with Cancel instead. The load handler first fills ListaImagemFlags keyed
' by file name, then adds one ListView1 item per key, linked to its image by position. Dragging
' Panel2 moves the window.
Imports System.IO

Public Class FrmSelecionaFlags

    ''' <summary>
    ''' Pointer position inside Panel2 at the last mouse press, kept as the drag anchor.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The form shifts by the pointer's distance from the anchor, so the anchor stays under
            ' the cursor; pressing at X 10 and moving to X 15 moves the form 5 pixels right.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        If ListView1.FocusedItem Is Nothing Then Exit Sub
        lblFlag.Text = Path.GetFileNameWithoutExtension(ListView1.Items(ListView1.FocusedItem.Index).Text.ToUpper)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub FrmSelecionaFlags_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim imageFolder = Path.Combine(Application.StartupPath, "idiomas")

        Dim files As String() = Directory.GetFiles(imageFolder, "*.png")

        For Each file As String In files

            ' The original image is disposed once copied into a new Bitmap, so the file stays open
            ' only during the copy.
            Using img As Image = Image.FromFile(file)
                ListaImagemFlags.Images.Add(Path.GetFileName(file), New Bitmap(img))
            End Using

        Next

        ListView1.Items.Clear()
        ' Counts keys in their insertion order, so the nth item gets the nth image.
        Dim clSystem As Integer = 0

        For Each item As String In ListaImagemFlags.Images.Keys

            Dim lvListFrom As New ListViewItem With {
                    .Text = Path.GetFileNameWithoutExtension(item.ToUpper),
                    .ImageIndex = clSystem
                  }

            ListView1.Items.Add(lvListFrom)

            clSystem += 1

        Next

    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        lblFlag.Text = Path.GetFileNameWithoutExtension(ListView1.Items(ListView1.FocusedItem.Index).Text.ToUpper)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub FrmSelecionaFlags_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter does the same as the Confirm button, including doing nothing when no item has
        ' focus.
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
        ElseIf e.KeyCode = Keys.Enter Then
            If ListView1.FocusedItem Is Nothing Then Exit Sub
            lblFlag.Text = Path.GetFileNameWithoutExtension(ListView1.Items(ListView1.FocusedItem.Index).Text.ToUpper)
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
