' Sorts ListView rows by parsing one column's text as a date, in ascending or descending order.
Imports System.Windows.Forms

Public Class ListViewItemDateComparer
    Implements IComparer
    Private col As Integer
    Private _sort As SortOrder = SortOrder.Ascending

    Public Sub New(ByVal column As Integer, ByVal sort As SortOrder)
        col = column
        _sort = sort
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = -1
        ' Parse uses the current culture and throws on text that is not a date.
        Dim objOne As DateTime = DateTime.Parse(CType(x, ListViewItem).SubItems(col).Text)
        Dim objtwo As DateTime = DateTime.Parse(CType(y, ListViewItem).SubItems(col).Text)
        returnVal = DateTime.Compare(objOne, objtwo)
        ' Descending flips the sign, so a result of 1 becomes -1.
        If _sort = SortOrder.Descending Then returnVal = returnVal * (-1)

        Return returnVal
    End Function

End Class
