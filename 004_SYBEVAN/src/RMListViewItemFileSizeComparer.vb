''' <summary>
''' Sorts ListView rows by a column that holds readable file sizes, acting as an IComparer. Each
''' argument becomes text: a string as it is, the chosen subitem of a ListViewItem, or ToString for
''' anything else. Its unit suffix is then stripped and turned into a power-of-1024 multiplier, and
''' the rest is parsed as a Double. The two byte counts are compared, with the column and direction
''' fixed when the comparer is built.
''' </summary>
Public Class RMListViewItemFileSizeComparer
    Implements IComparer
    ''' <summary>
    ''' Index into SubItems, read only when an argument is a ListViewItem; an index past that item's
    ''' subitems throws on read.
    ''' </summary>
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
        ElseIf TypeOf x Is ListViewItem Then
            strx = CType(x, ListViewItem).SubItems(col).Text
        ElseIf x IsNot Nothing Then
            strx = x.ToString()
        End If

        If TypeOf y Is String Then
            stry = CType(y, String)
        ElseIf TypeOf y Is ListViewItem Then
            stry = CType(y, ListViewItem).SubItems(col).Text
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
        Dim x_mul As Double = 1
        ' Cuts "bytes" and the space before it, so "100 bytes" becomes "100".
        If strx.EndsWith("bytes") Then
            strx = strx.Substring(0, strx.Length - 6)
        End If
        ' The unit checks must run before the bare "B" check below, since every unit ends in B;
        ' otherwise "1.5 MB" would lose only " B", leave "1.5 M", and parse as 0.
        If strx.EndsWith("KB") OrElse strx.EndsWith("GB") OrElse strx.EndsWith("MB") OrElse strx.EndsWith("TB") Then
            If strx.EndsWith("KB") Then
                x_mul = 1024
            ElseIf strx.EndsWith("MB") Then
                x_mul = 1024 * 1024
            ElseIf strx.EndsWith("GB") Then
                x_mul = 1024 * 1024 * 1024
            Else
                ' 1024^4 is 1,099,511,627,776, beyond Integer range, so it is computed as a
                ' Double.
                x_mul = 1024.0 ^ 4
            End If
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
        ' Worked example: "2 KB" gives multiplier 1024 and text "2", so x_num is 2048.
        x_num *= x_mul


        ' The same steps as for x, applied to y.
        Dim y_mul As Double = 1
        If stry.EndsWith("bytes") Then
            stry = stry.Substring(0, stry.Length - 6)
        End If
        If stry.EndsWith("KB") OrElse stry.EndsWith("GB") OrElse stry.EndsWith("MB") OrElse stry.EndsWith("TB") Then
            If stry.EndsWith("KB") Then
                y_mul = 1024
            ElseIf stry.EndsWith("MB") Then
                y_mul = 1024 * 1024
            ElseIf stry.EndsWith("GB") Then
                y_mul = 1024 * 1024 * 1024
            Else
                y_mul = 1024.0 ^ 4
            End If
            stry = stry.Substring(0, stry.Length - 3)
        End If

        If stry.EndsWith("B") Then
            stry = stry.Substring(0, stry.Length - 2)
        End If
        stry = stry.Trim()
        Dim y_num As Double
        Double.TryParse(stry, y_num)
        y_num *= y_mul


        ' Descending swaps the operands instead of negating the result.
        If _sort = SortOrder.Descending Then
            Return y_num.CompareTo(x_num)
        End If
        Return x_num.CompareTo(y_num)

    End Function
End Class
