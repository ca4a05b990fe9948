' Lets the user search ListView1 for text typed into TxtCampo. Pressing Enter in the box triggers
' the search button, which selects the first matching row and scrolls it into view.
Option Compare Text

Public Class FrmEditorSQLCampos

    Private Sub FrmEditorSQLCampos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ToolStrip1.Renderer = New SYBEVAN.OverrideControls.ToolStripOverride
    End Sub

    Private Sub BtnProcurar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnProcurar.Click

        ' An empty query leaves the current selection as it is.
        If TxtCampo.Text = "" Then
            Exit Sub
        End If
        With ListView1
            Dim itm As ListViewItem
            ' Clearing first means only the match stays selected, or nothing if there is no match.
            .SelectedItems.Clear()
            itm = GetListItemByName(TxtCampo.Text, ListView1)
            If itm Is Nothing = False Then
                .Items(itm.Index).Selected = True
                .Items(itm.Index).EnsureVisible()
                .Focus()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Scans the rows in order and returns the first one whose text, or any subitem's text,
    ''' contains query. It returns Nothing when no row matches.
    ''' </summary>
    Private Function GetListItemByName(ByVal query As String, ByVal lst As ListView) As ListViewItem
        For Each itm As ListViewItem In lst.Items
            If itm.Text.Contains(query) Then Return itm
            For Each isi As ListViewItem.ListViewSubItem In itm.SubItems
                If isi.Text.Contains(query) Then Return itm
            Next
        Next
        Return Nothing
    End Function

    Private Sub TxtCampo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtCampo.KeyDown
        If e.KeyCode = Keys.Enter Then
            BtnProcurar.PerformClick()
        End If
    End Sub
End Class
