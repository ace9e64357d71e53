''' <summary>
''' Orders the rows of a ListView by the text of column SortColumn, case-insensitively, reversed
''' when Order is Descending. With Order None every row compares equal.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Property SortColumn As Integer
    Public Property Order As SortOrder = SortOrder.None

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = String.Compare(CType(x, ListViewItem).SubItems(SortColumn).Text,
                                               CType(y, ListViewItem).SubItems(SortColumn).Text, True)
        Select Case Order
            Case SortOrder.Ascending
                Return result
            Case SortOrder.Descending
                Return -result
            Case Else
                Return 0
        End Select
    End Function

End Class
