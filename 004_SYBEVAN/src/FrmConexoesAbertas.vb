''' <summary>
''' Strip over the bottom of the screen listing the main window's open connection tabs; a click
''' selects that tab in the main window. It hides itself when the mouse leaves it.
''' </summary>
Public Class FrmConexoesAbertas

    Private Sub FrmConexoesAbertas_Shown(sender As Object, e As EventArgs) Handles Me.Shown, Me.VisibleChanged
        If Not Visible Then Exit Sub
        ListView1.Items.Clear()
        ListView1.LargeImageList = FrmTelaInicial.ControleTab.ImageList
        For Each Aba As TabPage In FrmTelaInicial.ControleTab.TabPages
            ListView1.Items.Add(New ListViewItem With {.Text = Aba.Text.Trim, .Tag = Aba, .ImageIndex = Aba.ImageIndex})
        Next
    End Sub

    Private Sub ListView1_Click(sender As Object, e As EventArgs) Handles ListView1.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        FrmTelaInicial.ControleTab.SelectedTab = CType(ListView1.SelectedItems(0).Tag, TabPage)
        Me.Hide()
    End Sub

    Private Sub FrmConexoesAbertas_MouseLeave(sender As Object, e As EventArgs) Handles ListView1.MouseLeave, Me.Deactivate
        If Not Me.Bounds.Contains(Cursor.Position) Then Me.Hide()
    End Sub

    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
        Me.Hide()
    End Sub
End Class
