Imports System.Drawing.Imaging
Imports System.IO

Namespace MideBex

    ' The slideshow window. ImageTransitionControl draws each frame into Canvas and refreshes the window;
    ' the keys step through the list (Left/Right), change the speed (Up/Down), pause (Space) and close (Escape).
    Public Class PreviewForm
        Inherits Form

        ''' <summary>
        ''' The label is docked to the bottom at 22 pixels high, and OnPaint subtracts that height
        ''' so the image is never drawn under it.
        ''' </summary>
        Private ReadOnly InfoLabel As New Label With {.Dock = DockStyle.Bottom, .Height = 22, .ForeColor = Color.White, .TextAlign = ContentAlignment.MiddleCenter}

        Public Property Canvas As Image
        Public Property SlideshowActive As Boolean

        Public Sub New()
            BackColor = Color.Black
            ' Double buffering keeps the window from flickering when ShowImage repaints it for
            ' each frame.
            DoubleBuffered = True
            ' With KeyPreview the form's OnKeyDown sees the slideshow keys before any child
            ' control does.
            KeyPreview = True
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            Size = New Size(800, 600)
            Controls.Add(InfoLabel)
        End Sub

        Public Sub UpdateImage(ByVal position As Integer, ByVal count As Integer, ByVal file As FileInfo, ByVal displayName As String,
                               ByVal format As PixelFormat, ByVal failed As Boolean)
            ' The If operator evaluates only the branch it picks, so file is read only when
            ' displayName is Nothing or empty.
            Dim name As String = If(String.IsNullOrEmpty(displayName), file.Name, displayName)
            Text = CStr(position) & " / " & CStr(count) & " - " & name
            ' For example, "3 / 10 - photo.jpg" in the title; the label adds the pixel format name
            ' unless the image failed to load.
            InfoLabel.Text = Text & If(failed, "", " - " & ImageHelpers.GetPixelFormatName(format))
        End Sub

        Public Sub ShowImage()
            ' Refresh paints at once, unlike Invalidate, so each transition frame drawn into
            ' Canvas shows before the next one.
            Refresh()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Canvas Is Nothing Then Return
            Dim area As Size = New Size(ClientSize.Width, ClientSize.Height - InfoLabel.Height)
            ' The ratio is capped at 1 so images are shrunk to fit but never enlarged; 1600x900 in
            ' an 800x578 area gives min(0.5, 0.642) = 0.5, so it is drawn at 800x450 with its top
            ' at y = 64.
            Dim ratio As Double = Math.Min(1.0, Math.Min(area.Width / Canvas.Width, area.Height / Canvas.Height))
            Dim w As Integer = CInt(Canvas.Width * ratio)
            Dim h As Integer = CInt(Canvas.Height * ratio)
            e.Graphics.DrawImage(Canvas, (area.Width - w) \ 2, (area.Height - h) \ 2, w, h)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ' The fitted size depends on ClientSize, so a resize must trigger a full repaint.
            Invalidate()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            ' Keys do nothing unless the owner is a MainForm, because every action is delegated to
            ' it.
            Dim main As MainForm = TryCast(Owner, MainForm)
            If main Is Nothing Then Return
            Select Case e.KeyCode
                Case Keys.Right
                    main.StepSelection(True, 1, True)
                Case Keys.Left
                    main.StepSelection(False, 1, True)
                Case Keys.Up
                    main.ChangeTimerInterval(True, 500)
                Case Keys.Down
                    main.ChangeTimerInterval(False, 500)
                Case Keys.Space
                    ' Space toggles the slideshow: the flag is cleared after stopping and set
                    ' before starting.
                    If SlideshowActive Then
                        main.StopSlideshow(False)
                        SlideshowActive = False
                    Else
                        SlideshowActive = True
                        main.StartSlideShow(False)
                    End If
                Case Keys.Escape
                    ' Escape does not close the form itself; StopSlideshow(True) is left to end
                    ' the preview.
                    main.StopSlideshow(True)
            End Select
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            Dim main As MainForm = TryCast(Owner, MainForm)
            ' A close by the user is cancelled and routed through StopSlideshow(True); closes for
            ' any other reason go through normally.
            If e.CloseReason = CloseReason.UserClosing AndAlso main IsNot Nothing Then
                e.Cancel = True
                main.StopSlideshow(True)
            End If
        End Sub
    End Class

End Namespace
