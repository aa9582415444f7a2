Imports System.Windows.Forms
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

#Region "Declarations"

    ''' <summary>
    ''' Builds a page navigator around the current page pos, showing up to 3 neighbouring page
    ''' numbers on each side; pages are numbered from 1. When Total is 1 or less the result is an
    ''' empty string. For example, pos 5 of 6 lists pages 2 to 4 before and page 6 after.
    ''' </summary>
    Private Function BuildGridReport(ByVal gridId As Integer, ByVal pos As Integer, ByVal Total As Integer) As Object
        Dim sbHTML As New Text.StringBuilder()

        If Total > 1 Then
            sbHTML.AppendLine("")
            sbHTML.AppendLine("" + CStr(gridId) + "")
            sbHTML.AppendLine("")

            ' On the first page no previous-page number is written.
            If pos > 1 Then
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(pos - 1) + "")
            Else
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
            End If

            sbHTML.AppendLine("")

            ' Math.Max stops the window at page 1: for pos 2 the loop runs from 1 to 1, and for
            ' pos 1 it does not run at all.
            For i As Integer = Math.Max(pos - 3, 1) To pos - 1
                sbHTML.AppendLine("" + CStr(i) + "" + CStr(i) + "")
                sbHTML.AppendLine("")
            Next

            sbHTML.AppendLine("" + CStr(pos) + "")

            ' Math.Min stops the window at the last page.
            For z As Integer = pos + 1 To Math.Min(Total, pos + 3)
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(z) + "" + CStr(z) + "")
            Next

            sbHTML.AppendLine("")

            ' Next and last page numbers appear only when pos is not already the last page.
            If pos < Total Then
                sbHTML.AppendLine("" + CStr(pos + 1) + "")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(Total) + "")
            Else
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
            End If

            sbHTML.AppendLine("")
        End If

        Return sbHTML.ToString()

    End Function

    ''' <summary>
    ''' Same navigator as BuildGridReport, but without a grid id and with up to 6 pages on each
    ''' side. For example, pos 10 of 12 lists pages 4 to 9 before and 11 to 12 after.
    ''' </summary>
    Private Function BuildListReport(ByVal pos As Integer, ByVal Total As Integer) As Object

        Dim sbHTML As New Text.StringBuilder()

        If Total > 1 Then
            sbHTML.AppendLine("")

            If pos <= 1 Then
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
            Else
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(pos - 1) + "")
            End If

            sbHTML.AppendLine("")

            For i As Integer = Math.Max(pos - 6, 1) To pos - 1
                sbHTML.AppendLine("" + CStr(i) + "" + CStr(i) + "")
                sbHTML.AppendLine("")
            Next

            sbHTML.AppendLine("" + CStr(pos) + "")

            For z As Integer = pos + 1 To Math.Min(Total, pos + 6)
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(z) + "" + CStr(z) + "")
            Next

            sbHTML.AppendLine("")

            If pos < Total Then
                sbHTML.AppendLine("" + CStr(pos + 1) + "")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("" + CStr(Total) + "")
            Else
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
                sbHTML.AppendLine("")
            End If

            sbHTML.AppendLine("")
        End If

        Return sbHTML.ToString()

    End Function

    ''' <summary>
    ''' Locks the ribbon and the run buttons while processing runs; SetIdleState undoes each of
    ''' these and also resets the progress bar to 0.
    ''' </summary>
    Private Sub SetBusyState()

        difview.Text = "Diff View"

        sp1.Image = My.Resources.gal2_64

        ButtonItem2.Enabled = False
        ButtonItem3.Enabled = False
        ButtonItem4.Enabled = False
        OptionsRibbonBar.Enabled = False
        StartRibbonBar.Enabled = False
        ThreadsRibbonBar.Enabled = False


    End Sub

    Private Sub SetIdleState()
        ButtonItem2.Enabled = True
        ButtonItem3.Enabled = True
        ButtonItem4.Enabled = True
        OptionsRibbonBar.Enabled = True
        StartRibbonBar.Enabled = True
        ThreadsRibbonBar.Enabled = True
        sp1.Image = My.Resources.gal1_64
        StatusProgressBar.Value = 0
    End Sub

    Private Sub EmptyPlaceholder()

    End Sub
#End Region

#Region "Progress Update"
    ''' <summary>
    ''' Logs minThreads and the time since lastRefresh, then restores the idle UI.
    ''' </summary>
    Private Sub FinishRun()
        hasChanges = False
        SetIdleState()
        Me.AppendLog("Process " + CStr(minThreads) + " Completed. Duration " + (Now - lastRefresh).ToString())
        Me.difview.Text = "Diff View"
    End Sub

#End Region

#Region "Getting Help"

    Private Sub OnRunClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowNotice()
    End Sub

    Private Sub ShowHelp()
        StartupModule.ShowMessage("Help",
                              "OK",
                              "http://www.help.example/manual")
    End Sub

    Private Sub OnHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles helpPdfToolStripMenuItem.Click
        ShowHelp()
    End Sub
#End Region

#Region "Image Copy"
    ''' <summary>
    ''' Copies the left view's image into a new Bitmap before making its background transparent, so
    ''' the clipboard gets the altered copy and the view keeps its image. Nothing happens when the
    ''' view has no image.
    ''' </summary>
    Private Sub OnCopyImageClick(ByVal sender As Object, ByVal e As EventArgs) Handles copyImageToolStripMenuItem.Click

        If LeftImageView.Image Is Nothing Then
        Else

            Dim bitmap As Bitmap = New Bitmap(LeftImageView.Image)

            CodecHelper.MakeBackgroundTransparent(bitmap)

            Clipboard.SetImage(bitmap)
        End If

    End Sub

    Private Sub DuplicateSelectedAction()
        ' The item at actionIndex is cloned and appended to the end of the sequence with the same
        ' in-use flag.
        Dim checkedItem As Actions.ActionSequenceItem = actionSequence(actionIndex).Clone()
        AddAction(checkedItem.Action, checkedItem.InUse)
    End Sub

    Private Sub OnDuplicateActionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateActionButton.Click, DuplicateActionMenuButton.Click
        DuplicateSelectedAction()
    End Sub

#End Region

#Region "Menu Actions"

    Private Sub OnBackColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleBackgroundColor.SelectedColorChanged
        ' The colour is saved to settings immediately on every change.
        AppState.BackgroundColor = btnToggleBackgroundColor.SelectedColor
        My.Settings.BGColor = AppState.BackgroundColor
        My.Settings.Save()
    End Sub


    Private Sub OnNotInUseToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem7.Click
        ButtonItem7.Checked = Not ButtonItem7.Checked

        ' ProcessImages reads this flag to decide whether disabled actions run; it is also saved
        ' as ProcNotInUseActions.
        AppState.ConfirmDelete = ButtonItem7.Checked
        My.Settings.ProcNotInUseActions = AppState.ConfirmDelete
        My.Settings.Save()
    End Sub


    Private Sub OnContinueOnErrorToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinueWithErrors.Click
        btnContinueWithErrors.Checked = Not btnContinueWithErrors.Checked

        ' ProcessImages reads this flag to decide whether a failing action is skipped or the file
        ' is abandoned.
        AppState.ShowFileNames = btnContinueWithErrors.Checked
        My.Settings.ProcContinueOnError = AppState.ShowFileNames
        My.Settings.Save()
    End Sub
    Private Sub OnImageTipsToggled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLinkImages.Click
        btnLinkImages.Checked = Not btnLinkImages.Checked

        AppState.ShowThumbnails = btnLinkImages.Checked
        My.Settings.UIImageTips = AppState.ShowThumbnails
        My.Settings.Save()
    End Sub

#End Region

End Class
End Namespace
