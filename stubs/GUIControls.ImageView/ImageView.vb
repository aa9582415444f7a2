' Stand-in for GUIControls.ImageView (outside library, not served): an image view with zoom, origin, drag to pan and wheel to zoom.
Namespace GUIControls.ImageView

    Public Class ImageView
        Inherits Control
        Private _image As Image
        Private _zoom As Double = 1
        Private _origin As Point
        Private _dragging As Boolean
        Private _dragStart As Point
        Private _dragOrigin As Point

        Public Event ZoomChanged()
        Public Event OriginChanged()

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Public Property ResetViewonImageChange As Boolean = True

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                ' The view keeps its own copy, so the caller may dispose the image it handed in.
                _image = If(value Is Nothing, Nothing, New Bitmap(value))
                If ResetViewonImageChange Then ResetView()
                Invalidate()
            End Set
        End Property

        Public Property ZoomFactor As Double
            Get
                Return _zoom
            End Get
            Set(value As Double)
                If value <= 0 OrElse value = _zoom Then Return
                _zoom = value
                Invalidate()
                RaiseEvent ZoomChanged()
            End Set
        End Property

        ' The image point shown at the view's top-left corner.
        Public Property Origin As Point
            Get
                Return _origin
            End Get
            Set(value As Point)
                If value = _origin Then Return
                _origin = value
                Invalidate()
                RaiseEvent OriginChanged()
            End Set
        End Property

        ' Sets the zoom to factor, keeping the image point center where it is in the view.
        Public Sub DoZoom(factor As Double, center As Point)
            If factor <= 0 Then Return
            Dim oldZoom As Double = _zoom
            Dim oldOrigin As Point = _origin
            _zoom = factor
            _origin = New Point(CInt(center.X - (center.X - oldOrigin.X) * oldZoom / factor), CInt(center.Y - (center.Y - oldOrigin.Y) * oldZoom / factor))
            Invalidate()
            If _zoom <> oldZoom Then RaiseEvent ZoomChanged()
            If _origin <> oldOrigin Then RaiseEvent OriginChanged()
        End Sub

        ' Fits the image into the view (no enlarging) and centres it.
        Public Sub ResetView()
            If _image Is Nothing OrElse ClientSize.Width <= 0 OrElse ClientSize.Height <= 0 Then
                ZoomFactor = 1
                Origin = Point.Empty
                Return
            End If
            Dim z As Double = Math.Min(1.0, Math.Min(ClientSize.Width / _image.Width, ClientSize.Height / _image.Height))
            ZoomFactor = z
            Origin = New Point(CInt((_image.Width - ClientSize.Width / z) / 2), CInt((_image.Height - ClientSize.Height / z) / 2))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _image Is Nothing Then Return
            e.Graphics.DrawImage(_image, New RectangleF(CSng(-_origin.X * _zoom), CSng(-_origin.Y * _zoom), CSng(_image.Width * _zoom), CSng(_image.Height * _zoom)))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button = MouseButtons.Left Then
                _dragging = True
                _dragStart = e.Location
                _dragOrigin = _origin
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragging Then Origin = New Point(_dragOrigin.X - CInt((e.X - _dragStart.X) / _zoom), _dragOrigin.Y - CInt((e.Y - _dragStart.Y) / _zoom))
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragging = False
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If _image Is Nothing Then Return
            DoZoom(_zoom * If(e.Delta > 0, 1.25, 0.8), New Point(_origin.X + CInt(e.X / _zoom), _origin.Y + CInt(e.Y / _zoom)))
        End Sub
    End Class

End Namespace
