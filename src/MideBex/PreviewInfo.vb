Namespace MideBex
''' <summary>
''' A plain data holder in which each property reads and writes its backing field with no checks or
''' derived values.
''' </summary>
Friend Class PreviewInfo

#Region "Propiedades"
    Private _ThumbnailSize As System.Drawing.Size
    Private _PixelFormat As Drawing.Imaging.PixelFormat
    ''' <summary>
    ''' The scale factors are stored exactly as given; nothing in this class computes them or ties
    ''' them to ThumbnailSize.
    ''' </summary>
    Private _ScaleX As Single
    Private _ScaleY As Single
    ''' <summary>
    ''' FilePath stays Nothing until it is set, because the class has no constructor that fills it.
    ''' </summary>
    Private _FilePath As String
    Public Property ThumbnailSize() As System.Drawing.Size
        Get
            Return _ThumbnailSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            _ThumbnailSize = value
        End Set
    End Property

    Public Property PixelFormat() As Imaging.PixelFormat
        Get
            Return _PixelFormat
        End Get
        Set(ByVal value As Imaging.PixelFormat)
            _PixelFormat = value
        End Set
    End Property

    Public Property ScaleX() As Single
        Get
            Return _ScaleX
        End Get
        Set(ByVal value As Single)
            _ScaleX = value
        End Set
    End Property

    Public Property ScaleY() As Single
        Get
            Return _ScaleY
        End Get
        Set(ByVal value As Single)
            _ScaleY = value
        End Set
    End Property

    Public Property FilePath() As String
        Get
            Return _FilePath
        End Get
        Set(ByVal value As String)
            _FilePath = value
        End Set
    End Property
#End Region

End Class
End Namespace
