''' <summary>
''' Moves the named columns of a DataTable to the front, in the order they are listed.
''' </summary>
Module DataTableExtensions
    <System.Runtime.CompilerServices.Extension()>
    Public Sub SetColumnsOrder(table As DataTable, ParamArray columnNames As [String]())
        Dim columnIndex = 0
        For Each columnName As String In columnNames
            ' SetOrdinal shifts the other columns along, so unlisted columns keep their relative
            ' order after the listed ones.
            table.Columns(columnName).SetOrdinal(columnIndex)
            columnIndex += 1
        Next
    End Sub
End Module
