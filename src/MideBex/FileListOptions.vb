Namespace MideBex

    ' How the file list is shown: view, grouping and sort key and order.
    Public Class FileListOptions
        Public Property View As MideBex.ViewMode
        Public Property GroupBy As MideBex.FileGroupMode
        Public Property SortBy As MideBex.FileSortField
        Public Property SortOrder As SortOrder = System.Windows.Forms.SortOrder.Ascending
    End Class

End Namespace
