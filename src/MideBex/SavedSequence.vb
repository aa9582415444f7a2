Imports System.IO

Namespace MideBex

    ' A saved action sequence (template). Its .act file holds the title, group, action names and the
    ' serialized sequence; the preview image and its thumbnail are PNG files beside it.
    Public Class SavedSequence
        ''' <summary>
        ''' The encoded bytes of the preview image, given only by the title constructor; SaveToFile
        ''' writes them to ImagePath and builds the thumbnail from them.
        ''' </summary>
        Private ReadOnly _image As Byte()

        Public Property Title As String
        Public Property GroupName As String
        Public Property ActionNames As String = ""
        Public Property SequenceData As Byte()
        Public Property FilePath As String
        Public Property Thumbnail As Image

        Public Sub New(ByVal title As String, ByVal groupName As String, ByVal image As Byte())
            Me.Title = title
            Me.GroupName = groupName
            _image = image
        End Sub

        Public Sub New(ByVal filePath As String)
            ' The reads must match SaveToFile's write order: three length-prefixed strings, then
            ' an Int32 byte count, then that many sequence bytes.
            Using reader As New BinaryReader(File.OpenRead(filePath))
                Title = reader.ReadString()
                GroupName = reader.ReadString()
                ActionNames = reader.ReadString()
                SequenceData = reader.ReadBytes(reader.ReadInt32())
            End Using
            Me.FilePath = filePath
            ' The thumbnail is read into memory first, so the Bitmap does not keep the .thumb.png
            ' file locked.
            If File.Exists(ThumbnailPath) Then Thumbnail = New Bitmap(New MemoryStream(File.ReadAllBytes(ThumbnailPath)))
        End Sub

        Public ReadOnly Property ImagePath As String
            Get
                ' For example, "a.act" maps to "a.png".
                Return Path.ChangeExtension(FilePath, ".png")
            End Get
        End Property

        Public ReadOnly Property ThumbnailPath As String
            Get
                ' ChangeExtension replaces ".act", so "a.act" maps to "a.thumb.png" beside the
                ' preview image.
                Return Path.ChangeExtension(FilePath, ".thumb.png")
            End Get
        End Property

        Public Sub SaveToFile(ByVal filePath As String)
            ' FilePath is set first because ImagePath and ThumbnailPath are derived from it.
            Me.FilePath = filePath
            Using writer As New BinaryWriter(File.Create(filePath))
                writer.Write(Title)
                writer.Write(GroupName)
                writer.Write(ActionNames)
                writer.Write(SequenceData.Length)
                writer.Write(SequenceData)
            End Using
            File.WriteAllBytes(ImagePath, _image)
            ' The thumbnail is made from a fresh decode of _image with 48 by 48 passed as its
            ' size, and it is saved as PNG.
            Using preview As Image = Image.FromStream(New MemoryStream(_image)), thumb As Image = Helpers.CodecHelper.CreateThumbnail(preview, 48, 48)
                thumb.Save(ThumbnailPath, Imaging.ImageFormat.Png)
            End Using
        End Sub
    End Class

End Namespace
