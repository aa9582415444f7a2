Namespace MideBex

    ' A file list item as a tooltip target: the form keeps the item's image tooltip under it.
    Public Class ActionInfo
        Public ReadOnly Property Item As ListViewItem

        Public Sub New(ByVal item As ListViewItem)
            Me.Item = item
        End Sub
    End Class

End Namespace
