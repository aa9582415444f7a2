' A user control that shows one string at a time from an array passed to SetTips, starting at a
' random entry. Next and Prev step through the array and wrap around at either end. When a tip is
' too wide for its label, the label narrows to make room for MoreLabel, and both labels carry a
' tooltip holding the full text. Closing hides the control, then raises Closed.
Imports DevComponents.DotNetBar
Namespace Flash
''' <summary>
''' Flash tips control
''' </summary>
Public Class Tips
    Inherits System.Windows.Forms.UserControl


    Private _tips() As String
    Dim rndGen As New Random()
    ''' <summary>
    ''' Index of the tip on screen; the Next and Prev buttons step from it.
    ''' </summary>
    Dim currentTip As Integer = 0

    Friend Sub SetTips(ByVal t() As String)
        _tips = t
        ShowRandomTip()
        refreshTitle()
    End Sub

    Friend Sub ShowRandomTip()
        If _tips Is Nothing Then Exit Sub
        If _tips.Length = 0 Then Exit Sub
        ' Next(1, Length + 1) returns 1 to Length, so subtracting 1 gives an index from 0 to
        ' Length - 1; with 3 tips this gives 0, 1 or 2.
        currentTip = rndGen.Next(1, _tips.Length + 1) - 1
        DisplayTipText(_tips(currentTip))
    End Sub

    Friend Sub ShowTip(ByVal i As Integer)
        If _tips Is Nothing Then Return
        If _tips.Length = 0 Then Return
        ' Wraps past either end: with 5 tips, Next from index 4 calls ShowTip(5), which becomes
        ' ShowTip(0), and Prev from 0 becomes ShowTip(4).
        If i > _tips.Length - 1 Then
            ShowTip(0)
            Return
        End If
        If i < 0 Then
            ShowTip(_tips.Length - 1)
            Return
        End If

        currentTip = Math.Max(Math.Min(i, _tips.Length - 1), 0)
        DisplayTipText(_tips(currentTip))
        refreshTitle()
    End Sub

    Private Sub DisplayTipText(ByVal tipText As String)
        ' Text is measured on a screen Graphics, which is disposed straight after.
        Dim gr As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
        Dim s As Drawing.SizeF = gr.MeasureString(tipText, TipLabel.Font)
        gr.Dispose()
        ' A tip counts as fitting only with 15 pixels to spare; the Visible checks make sure the
        ' 13-pixel width swap is applied only once in each direction.
        If s.Width <= TipLabel.Width - 15 Then
            If MoreLabel.Visible Then
                TipLabel.Width += 13
                MoreLabel.Visible = False
            End If
            Tooltip.SetSuperTooltip(TipLabel, Nothing)
            Tooltip.SetSuperTooltip(MoreLabel, Nothing)


        Else
            Tooltip.SetSuperTooltip(TipLabel, New DevComponents.DotNetBar.SuperTooltipInfo("", "", tipText, Nothing, Nothing, CType(16, DevComponents.DotNetBar.eTooltipColor)))
            Tooltip.SetSuperTooltip(MoreLabel, New DevComponents.DotNetBar.SuperTooltipInfo("", "", tipText, Nothing, Nothing, CType(16, DevComponents.DotNetBar.eTooltipColor)))
            If Not MoreLabel.Visible Then
                TipLabel.Width -= 13
                MoreLabel.Visible = True
            End If

        End If
        TipLabel.Text = tipText
    End Sub

    Private Sub refreshTitle()
    End Sub

    Public Delegate Sub ClosedHandler()

    Public Event Closed As ClosedHandler

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Visible = False
        RaiseEvent Closed()
    End Sub


    Private Sub NextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        ShowTip(currentTip + 1)
    End Sub

    Private Sub PrevButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevButton.Click
        ShowTip(currentTip - 1)
    End Sub

    Private Sub Tips_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If MoreLabel.Visible Then
            ' When MoreLabel shows, 15 more pixels are kept back for it; the width never drops
            ' below 1.
            TipLabel.Width = Math.Max(Me.Width - (16 * 5 + 37), 1)
        Else
            TipLabel.Width = Math.Max(Me.Width - (16 * 5 + 22), 1)
        End If
    End Sub
End Class
End Namespace
