Namespace MideBex

    ' How the file list is shown: view, grouping and sort key and order.
    Public Class FileListOptions
        Public Property View As ӟ.ViewMode
        Public Property GroupBy As ӟ.FileGroupMode
        Public Property SortBy As ӟ.FileSortField
        Public Property SortOrder As SortOrder = System.Windows.Forms.SortOrder.Ascending
    End Class

End Namespace
