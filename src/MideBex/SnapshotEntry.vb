Namespace MideBex

    ' A snapshot of the preview: the image, its thumbnail for the snapshot panel, its texts and the action sequence it came from.
    Public Class SnapshotEntry
        Public ReadOnly Property Image As Image
        Public ReadOnly Property Title As String
        Public ReadOnly Property Thumbnail As Image
        Public ReadOnly Property Caption As String
        Public Property Sequence As New List(Of Actions.ActionSequenceItem)

        Public Sub New(ByVal image As Image, ByVal title As String, ByVal thumbnail As Image, ByVal caption As String)
            Me.Image = image
            Me.Title = title
            Me.Thumbnail = thumbnail
            Me.Caption = caption
        End Sub
    End Class

End Namespace
