' Sorts ListView rows by one column's text as a string, in ascending or descending order.
Imports System.Windows.Forms

Public Class RMListViewItemStringComparer
    Implements IComparer
    Private col As Integer
    Private _sort As SortOrder = SortOrder.Ascending

#Region "Construtor"

    Public Sub New(ByVal column As Integer, ByVal sort As SortOrder)
        col = column
        _sort = sort
    End Sub

#End Region

#Region "Propriedades"

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = -1
        Dim objOne As String = CType(x, ListViewItem).SubItems(col).Text
        Dim objTwo As String = CType(y, ListViewItem).SubItems(col).Text
        ' String.Compare here is culture-sensitive and case-sensitive, whatever the Option Compare
        ' setting is.
        returnVal = String.Compare(objOne, objTwo)
        ' Negating reverses the order, so a result of -1 becomes 1.
        If _sort = SortOrder.Descending Then returnVal = returnVal * (-1)
        Return returnVal
    End Function


#End Region


End Class
