Public Class RMListViewItemFileSizeComparer
    Implements IComparer
    Private col As Integer
    Private _sort As SortOrder = SortOrder.Ascending

    Public Sub New(ByVal column As Integer, ByVal [sort] As SortOrder)
        col = column
        _sort = sort
    End Sub


    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

        Dim strx As String = Nothing, stry As String = Nothing

        If TypeOf x Is String Then
            strx = CType(x, String)
        ElseIf x IsNot Nothing Then
            strx = x.ToString()
        End If

        If TypeOf y Is String Then
            stry = CType(y, String)
        ElseIf y IsNot Nothing Then
            stry = y.ToString()
        End If

        ' A missing value sorts before any present one, and two missing values are equal.
        If strx Is Nothing Then
            If stry Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        ElseIf stry Is Nothing Then
            Return 1
        End If

        ' If it ends with any of these suffixes, we assume it's a number of some kind.
        If strx.EndsWith("KB") OrElse strx.EndsWith("GB") OrElse strx.EndsWith("MB") Then
            ' Cuts the two-letter unit and the space before it, so "1.5 MB" becomes "1.5".
            strx = strx.Substring(0, strx.Length - 3)
        End If

        If strx.EndsWith("B") Then
            ' Cuts " B", so "512 B" becomes "512".
            strx = strx.Substring(0, strx.Length - 2)
        End If
        strx = strx.Trim()
        Dim x_num As Double
        ' Text that still does not parse counts as 0.
        Double.TryParse(strx, x_num)


        If stry.EndsWith("KB") OrElse stry.EndsWith("GB") OrElse stry.EndsWith("MB") Then
            stry = stry.Substring(0, stry.Length - 3)
        End If

        If stry.EndsWith("B") Then
            stry = stry.Substring(0, stry.Length - 2)
        End If
        stry = stry.Trim()
        Dim y_num As Double
        Double.TryParse(stry, y_num)


        Return x_num.CompareTo(y_num)

    End Function
End Class
