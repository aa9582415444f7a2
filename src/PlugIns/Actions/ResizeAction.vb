Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Namespace Actions

    ''' <summary>Resizes the image to a width and height, or to fit inside them keeping its aspect.</summary>
    Public Class ResizeAction
        Implements IAction

        ''' <summary>
        ''' The icon is drawn once and shared by every ResizeAction instance.
        ''' </summary>
        Private Shared ReadOnly Icon As Image = ActionIcons.Resize()
        Private _options As New ResizeOptions

        Public Event OptionsChanged() Implements IAction.OptionsChanged

        Public ReadOnly Property Name As String Implements IAction.Name
            Get
                Return "Resize"
            End Get
        End Property

        Public ReadOnly Property Description As String Implements IAction.Description
            Get
                Return "Changes the image size to a width and height, keeping its aspect if asked."
            End Get
        End Property

        Public ReadOnly Property Category As String Implements IAction.Category
            Get
                Return "Size"
            End Get
        End Property

        Public ReadOnly Property DisplayIcon As Image Implements IAction.DisplayIcon
            Get
                Return Icon
            End Get
        End Property

        Public ReadOnly Property HasOptions As Boolean Implements IAction.HasOptions
            Get
                Return True
            End Get
        End Property

        Public Property Options As Object Implements IAction.Options
            Get
                Return _options
            End Get
            Set(ByVal value As Object)
                ' Any object that is not a ResizeOptions raises InvalidCastException.
                _options = CType(value, ResizeOptions)
            End Set
        End Property

        Public ReadOnly Property OptionsPage As UserControl Implements IAction.OptionsPage
            Get
                Dim page As New UserControl
                Dim width As NumericUpDown = OptionsLayout.AddNumber(page, "Width", 0, 1, 20000, _options.Width)
                Dim height As NumericUpDown = OptionsLayout.AddNumber(page, "Height", 1, 1, 20000, _options.Height)
                Dim keep As New CheckBox With {.Text = "Keep aspect", .Checked = _options.KeepAspect, .AutoSize = True}
                OptionsLayout.AddRow(page, "", 2, keep)
                ' One handler serves all three controls and copies every value each time, so the
                ' options always match the whole page whichever control changed.
                Dim changed As EventHandler = Sub()
                                                  _options.Width = CInt(width.Value)
                                                  _options.Height = CInt(height.Value)
                                                  _options.KeepAspect = keep.Checked
                                                  RaiseEvent OptionsChanged()
                                              End Sub
                AddHandler width.ValueChanged, changed
                AddHandler height.ValueChanged, changed
                AddHandler keep.CheckedChanged, changed
                Return page
            End Get
        End Property

        Public Function Apply(ByVal image As Image) As ActionResult Implements IAction.Apply
            ' Sizes below 1 return a failure carrying the untouched source, so the Bitmap
            ' constructor is never given an empty size.
            If _options.Width < 1 OrElse _options.Height < 1 Then
                Return New ActionResult(False, image, "Width and height must be at least 1.")
            End If
            Dim newWidth As Integer = _options.Width
            Dim newHeight As Integer = _options.Height
            If _options.KeepAspect Then
                ' The smaller ratio makes the image fit inside the box and can enlarge it:
                ' 1000x500 into 800x600 gives min(0.8, 1.2) = 0.8, so 800x400, and 400x300 gives
                ' scale 2, so 800x600.
                Dim scale As Double = Math.Min(newWidth / image.Width, newHeight / image.Height)
                ' The floor of 1 stops a thin side from rounding to zero: 5000x2 into 800x600
                ' gives scale 0.16, so the height becomes 0.32, then 0, then 1.
                newWidth = Math.Max(1, CInt(image.Width * scale))
                newHeight = Math.Max(1, CInt(image.Height * scale))
            End If
            ' The result is always 32bpp ARGB whatever the source format, so transparency
            ' survives, and the caller owns the new bitmap.
            Dim result As New Bitmap(newWidth, newHeight, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(result), edges As New ImageAttributes
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = PixelOffsetMode.HighQuality
                ' TileFlipXY makes bicubic sampling at the borders read mirrored edge pixels
                ' instead of empty space, which avoids faint translucent edges.
                edges.SetWrapMode(WrapMode.TileFlipXY)
                ' The whole source rectangle is stretched over the whole destination, so without
                ' KeepAspect the image is distorted to exactly Width x Height.
                g.DrawImage(image, New Rectangle(0, 0, newWidth, newHeight), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, edges)
            End Using
            ' The source image is left as it was, and a new image is returned, as IAction.Apply
            ' requires.
            Return New ActionResult(True, result, "")
        End Function
    End Class

    Public Class ResizeOptions
        Public Property Width As Integer = 800
        Public Property Height As Integer = 600
        Public Property KeepAspect As Boolean = True

        Public ReadOnly Property OptionsSummary As String
            Get
                ' For example, the defaults give "800 x 600 (keep aspect)".
                Return Width & " x " & Height & If(KeepAspect, " (keep aspect)", "")
            End Get
        End Property
    End Class

    ''' <summary>The small pictures of the built-in actions, drawn here.</summary>
    Friend Module ActionIcons

        Friend Function Resize() As Image
            Dim icon As New Bitmap(32, 32)
            Using g As Graphics = Graphics.FromImage(icon), pen As New Pen(Color.SteelBlue, 2)
                ' A frame with a filled small square in its lower left and a diagonal stroke
                ' toward the upper right.
                g.DrawRectangle(pen, 2, 2, 27, 27)
                g.FillRectangle(Brushes.SteelBlue, 2, 16, 14, 14)
                g.DrawLine(pen, 18, 14, 27, 5)
            End Using
            Return icon
        End Function

        Friend Function Layer() As Image
            Dim icon As New Bitmap(32, 32)
            Using g As Graphics = Graphics.FromImage(icon)
                ' Three squares, each shifted 4 pixels left and 6 pixels down from the one before,
                ' drawn light to dark so the darkest one lies on top.
                g.FillRectangle(Brushes.LightSteelBlue, 10, 2, 20, 16)
                g.FillRectangle(Brushes.SteelBlue, 6, 8, 20, 16)
                g.FillRectangle(Brushes.Navy, 2, 14, 20, 16)
            End Using
            Return icon
        End Function

    End Module

End Namespace
