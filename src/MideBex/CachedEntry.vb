Namespace MideBex

    ' A file list thumbnail with the size of the image it was made from.
    Public Class CachedEntry
        Public Thumbnail As Image
        Public ImageSize As Size
    End Class

End Namespace
