Imports System.Drawing.Imaging
Imports System.IO

Namespace Formats

    ''' <summary>The built-in codec on System.Drawing: reads BMP, JPEG, PNG, GIF and TIFF and writes the
    ''' format the file's extension names (PNG for any other). The subclasses below write one format each.</summary>
    Public Class DrawingCodec
        Inherits DefaultDecoder
        Implements IFormat, IEncoder

        ''' <summary>
        ''' Nothing in _format means FormatOf picks the written format from the target file's
        ''' extension; the subclasses pass a fixed format instead.
        ''' </summary>
        Private ReadOnly _name As String
        Private ReadOnly _ext As String
        Private ReadOnly _description As String
        Private ReadOnly _formatName As String
        Private ReadOnly _format As ImageFormat

        Public Sub New()
            ' The format argument is Nothing, so Encode follows the file name; "Master decoder" is
            ' the FormatName this general codec is registered under.
            Me.New("All images", "*.png;*.jpg;*.jpeg;*.bmp;*.gif;*.tif;*.tiff", "Images System.Drawing reads and writes", "Master decoder", Nothing)
        End Sub

        ''' <summary>
        ''' Protected, so only subclasses can tie a codec to one fixed format and set of masks.
        ''' </summary>
        Protected Sub New(ByVal name As String, ByVal ext As String, ByVal description As String, ByVal formatName As String, ByVal format As ImageFormat)
            _name = name
            _ext = ext
            _description = description
            _formatName = formatName
            _format = format
        End Sub

        Public ReadOnly Property Name As String Implements IFormat.Name
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property EXT As String Implements IFormat.EXT
            Get
                Return _ext
            End Get
        End Property

        Public ReadOnly Property Description As String Implements IFormat.Description
            Get
                Return _description
            End Get
        End Property

        Public ReadOnly Property FormatName As String Implements IFormat.FormatName
            Get
                Return _formatName
            End Get
        End Property

        ''' <summary>
        ''' Overridable so a subclass with settings, such as JpegCodec, can report True and supply a
        ''' page.
        ''' </summary>
        Public Overridable ReadOnly Property HasOptions As Boolean Implements IEncoder.HasOptions
            Get
                Return False
            End Get
        End Property

        Public Overridable ReadOnly Property EncoderOptionsPage As Control Implements IEncoder.EncoderOptionsPage
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns True whenever Save completes; a Save that fails throws out of this method rather
        ''' than giving False.
        ''' </summary>
        Public Overridable Function Encode(ByVal fileName As String, ByVal image As Image) As Boolean Implements IEncoder.Encode
            image.Save(fileName, FormatOf(fileName))
            Return True
        End Function

        ''' <summary>
        ''' A fixed format always wins, whatever the extension; otherwise the extension is compared
        ''' case-insensitively, so "Photo.JPE" gives Jpeg, while "scan.webp" or a name without an
        ''' extension gives Png.
        ''' </summary>
        Protected Function FormatOf(ByVal fileName As String) As ImageFormat
            If _format IsNot Nothing Then Return _format
            Select Case Path.GetExtension(fileName).ToLower
                Case ".jpg", ".jpeg", ".jpe"
                    Return ImageFormat.Jpeg
                Case ".bmp"
                    Return ImageFormat.Bmp
                Case ".gif"
                    Return ImageFormat.Gif
                Case ".tif", ".tiff"
                    Return ImageFormat.Tiff
                Case Else
                    Return ImageFormat.Png
            End Select
        End Function
    End Class

    Public Class BmpCodec
        Inherits DrawingCodec
        Public Sub New()
            MyBase.New("BMP", "*.bmp", "Windows bitmap", "BMP", ImageFormat.Bmp)
        End Sub
    End Class

    Public Class PngCodec
        Inherits DrawingCodec
        Public Sub New()
            MyBase.New("PNG", "*.png", "Portable Network Graphics", "PNG", ImageFormat.Png)
        End Sub
    End Class

    Public Class GifCodec
        Inherits DrawingCodec
        Public Sub New()
            MyBase.New("GIF", "*.gif", "Graphics Interchange Format", "GIF", ImageFormat.Gif)
        End Sub
    End Class

    Public Class TiffCodec
        Inherits DrawingCodec
        Public Sub New()
            ' TIFF is registered under "TIF", and its default extension is ".tif", the first of
            ' its two masks.
            MyBase.New("TIFF", "*.tif;*.tiff", "Tagged Image File Format", "TIF", ImageFormat.Tiff)
        End Sub
    End Class

    Public Class JpegCodec
        Inherits DrawingCodec

        ''' <summary>JPEG quality, 1 to 100.</summary>
        Public Property Quality As Integer = 90

        Public Sub New()
            MyBase.New("JPEG", "*.jpg;*.jpeg", "JPEG photo", "JPG", ImageFormat.Jpeg)
        End Sub

        Public Overrides ReadOnly Property HasOptions As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new page bound to this codec instance, so edits on any page go
        ''' straight into Quality.
        ''' </summary>
        Public Overrides ReadOnly Property EncoderOptionsPage As Control
            Get
                Return New JpegOptionsPage(Me)
            End Get
        End Property

        Public Overrides Function Encode(ByVal fileName As String, ByVal image As Image) As Boolean
            ' Looks up the installed JPEG encoder by its format GUID, because the quality
            ' parameter needs the ImageCodecInfo overload of Save.
            Dim codec As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
            Using parameters As New EncoderParameters(1)
                ' The quality parameter is given as a Long, hence the CLng; with the default of
                ' 90, the file is written at quality 90.
                parameters.Param(0) = New EncoderParameter(Imaging.Encoder.Quality, CLng(Quality))
                image.Save(fileName, codec, parameters)
            End Using
            Return True
        End Function
    End Class

    ''' <summary>
    ''' The options page for JpegCodec: one numeric row that edits the codec's Quality directly.
    ''' </summary>
    Public Class JpegOptionsPage
        Inherits UserControl

        Public Sub New(ByVal codec As JpegCodec)
            ' AddNumber clamps only the shown value: with Quality at 150, the box shows 100, but
            ' Quality stays 150 until the user changes the box.
            Dim quality As NumericUpDown = OptionsLayout.AddNumber(Me, "Quality (1-100)", 0, 1, 100, codec.Quality)
            ' The handler is attached after the box is filled, so setting the initial value does
            ' not write back to the codec.
            AddHandler quality.ValueChanged, Sub() codec.Quality = CInt(quality.Value)
        End Sub
    End Class

End Namespace
