Namespace MideBex

    ' The preview's switches: whole sequence or current action, live refresh, split view and its zoom/origin sync.
    Public Class PreviewOptions
        Public Property ApplyForAll As Boolean
        Public Property LivePreview As Boolean
        Public Property SplitView As Boolean
        Public Property SyncView As Boolean
        Public Property SyncOrigin As Boolean
    End Class

End Namespace
