Namespace CustomControls

    ' The main form's file list. It paints double-buffered so the owner-drawn thumbnail tiles do not flicker.
    Public Class FileListView
        Inherits ListView

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Property SortDirection As SortOrder
            Get
                Return Sorting
            End Get
            Set(ByVal value As SortOrder)
                Sorting = value
            End Set
        End Property
    End Class

End Namespace
