Namespace Formats

    ''' <summary>A codec plug-in: LoadCodecs creates every type that implements it.</summary>
    Public Interface IFormat
        ReadOnly Property Name As String
        ''' <summary>File masks separated by ";", the first one the default, e.g. "*.jpg;*.jpeg".</summary>
        ReadOnly Property EXT As String
        ReadOnly Property Description As String
        ''' <summary>The key the codec is registered under (lowercased).</summary>
        ReadOnly Property FormatName As String
    End Interface

    Public Interface IEncoder
        ReadOnly Property HasOptions As Boolean
        ReadOnly Property EncoderOptionsPage As Control
        ''' <summary>Writes the image to the file; True when written.</summary>
        Function Encode(ByVal fileName As String, ByVal image As Image) As Boolean
    End Interface

    Public Interface IDecoder
        ''' <summary>Reads the file; Nothing when it cannot be read.</summary>
        Function Decode(ByVal fileName As String) As Image
    End Interface

    Public Class EncoderInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Extensions As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property TypeName As String
        Public ReadOnly Property Encoder As IEncoder

        Public Sub New(ByVal name As String, ByVal extensions As String, ByVal description As String, ByVal typeName As String, ByVal encoder As IEncoder)
            Me.Name = name
            Me.Extensions = extensions
            Me.Description = description
            Me.TypeName = typeName
            Me.Encoder = encoder
        End Sub

        ''' <summary>The first mask without its "*", e.g. ".jpg".</summary>
        Public ReadOnly Property DefaultExtension As String
            Get
                Return Split(Extensions, ";")(0).Replace("*", "")
            End Get
        End Property
    End Class

    Public Class DecoderInfo
        Public ReadOnly Property Name As String
        Public ReadOnly Property Extensions As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property TypeName As String
        Public ReadOnly Property Decoder As IDecoder

        Public Sub New(ByVal name As String, ByVal extensions As String, ByVal description As String, ByVal typeName As String, ByVal decoder As IDecoder)
            Me.Name = name
            Me.Extensions = extensions
            Me.Description = description
            Me.TypeName = typeName
            Me.Decoder = decoder
        End Sub
    End Class

    ''' <summary>Reads any image System.Drawing can read into a Bitmap copy, so the file is not kept open.</summary>
    Public Class DefaultDecoder
        Implements IDecoder

        Public Function Decode(ByVal fileName As String) As Image Implements IDecoder.Decode
            Try
                Using source As Image = Image.FromFile(fileName)
                    Dim copy As New Bitmap(source)
                    CopyProperties(source, copy)
                    Return copy
                End Using
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>Copies the metadata (EXIF, ...) of one image to another.</summary>
        Public Shared Sub CopyProperties(ByVal source As Image, ByVal target As Image)
            For Each item As Imaging.PropertyItem In source.PropertyItems
                ' Under libgdiplus some tags (PNG, TIFF) cannot be set on a memory bitmap: those are left out.
                Try
                    target.SetPropertyItem(item)
                Catch
                End Try
            Next
        End Sub
    End Class

End Namespace
