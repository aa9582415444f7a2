Imports System.Drawing.Imaging
Imports System.IO
Imports Formats

Namespace Helpers

    ''' <summary>Image steps around the codecs: before writing, for the clipboard and for saved sequences.</summary>
    Public Module CodecHelper

        Private Const OrientationTag As Integer = &H112

        ''' <summary>Turns the image upright by its EXIF orientation tag and removes the tag.</summary>
        Public Sub NormalizeImage(ByVal image As Image)
            If Array.IndexOf(image.PropertyIdList, OrientationTag) < 0 Then Return
            Select Case BitConverter.ToUInt16(image.GetPropertyItem(OrientationTag).Value, 0)
                Case 2 : image.RotateFlip(RotateFlipType.RotateNoneFlipX)
                Case 3 : image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case 4 : image.RotateFlip(RotateFlipType.Rotate180FlipX)
                Case 5 : image.RotateFlip(RotateFlipType.Rotate90FlipX)
                Case 6 : image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case 7 : image.RotateFlip(RotateFlipType.Rotate270FlipX)
                Case 8 : image.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End Select
            image.RemovePropertyItem(OrientationTag)
        End Sub

        ''' <summary>The image to give the encoder: for an encoder whose default format keeps no
        ''' transparency (JPEG, BMP) a copy laid on white, otherwise the image itself.</summary>
        Public Function CreateEncoderOptions(ByVal encoder As IEncoder, ByVal image As Image) As Image
            Dim format As IFormat = TryCast(encoder, IFormat)
            If format Is Nothing Then Return image
            Select Case Split(format.EXT, ";")(0).ToLower
                Case "*.jpg", "*.jpeg", "*.jpe", "*.bmp"
                Case Else
                    Return image
            End Select
            Dim flat As New Bitmap(image.Width, image.Height, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(flat)
                g.Clear(Color.White)
                g.DrawImage(image, 0, 0, image.Width, image.Height)
            End Using
            DefaultDecoder.CopyProperties(image, flat)
            Return flat
        End Function

        ''' <summary>A copy of the image scaled to fit inside maxWidth x maxHeight, keeping its aspect.</summary>
        Public Function CreateThumbnail(ByVal image As Image, ByVal maxWidth As Integer, ByVal maxHeight As Integer) As Image
            Dim scale As Double = Math.Min(maxWidth / image.Width, maxHeight / image.Height)
            Dim thumb As New Bitmap(Math.Max(1, CInt(image.Width * scale)), Math.Max(1, CInt(image.Height * scale)), PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(thumb)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(image, 0, 0, thumb.Width, thumb.Height)
            End Using
            Return thumb
        End Function

        ''' <summary>The image as PNG bytes.</summary>
        Public Function EncodeImage(ByVal image As Image) As Byte()
            Using stream As New MemoryStream
                image.Save(stream, ImageFormat.Png)
                Return stream.ToArray
            End Using
        End Function

        ''' <summary>Makes the colour of the top-left pixel transparent all over the bitmap.</summary>
        Public Sub MakeBackgroundTransparent(ByVal bitmap As Bitmap)
            bitmap.MakeTransparent(bitmap.GetPixel(0, 0))
        End Sub

    End Module

End Namespace
