' Orders ListView rows by the text of one column, with the column index and sort direction fixed
' at construction.
Imports System
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Private order As SortOrder
    Public Sub New()
        col = 0
        order = SortOrder.Ascending
    End Sub
    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = -1
        ' Both items need at least col+1 subitems, and text compares as strings, so "10" sorts
        ' before "9".
        returnVal = [String].Compare(DirectCast(x, ListViewItem).SubItems(col).Text, DirectCast(y, ListViewItem).SubItems(col).Text)
        If order = SortOrder.Descending Then
            returnVal = returnVal * -1
        End If
        Return returnVal
    End Function
End Class
