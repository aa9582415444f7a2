' The tips bar shown or hidden (kept in My.Settings), the help bar's about box and update dialog, and the search name's regex builder.
Namespace MideBex
Partial Public Class MainForm

    Friend WithEvents FileNameRegexButton As DevComponents.DotNetBar.ButtonX

    Private Sub OnShowTipsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        PanelEx7.Visible = CheckBox1.Checked
        TipBar.Visible = CheckBox1.Checked
        My.Settings.ShowTips = CheckBox1.Checked
        My.Settings.Save()
    End Sub

    ' The tips bar's close button hides the bar as the "Show tips bar" box does.
    Private Sub OnTipsClosed() Handles TipBar.Closed
        CheckBox1.Checked = False
    End Sub

    Private Sub OnAboutBoxClick(ByVal sender As Object, ByVal e As EventArgs) Handles bhAbout.Click
        Using box As New Dialogs.AboutBox
            box.ShowDialog(Me)
        End Using
    End Sub

    ' The update dialog offers the download page and the page of what is new; the chosen one opens.
    Private Sub OnUpdateRequestClick(ByVal sender As Object, ByVal e As EventArgs) Handles bRequest.Click
        Dim download As New Controls.CommandLinkButton With {.Text = "Download the latest version", .SubText = "Opens the download page."}
        Dim news As New Controls.CommandLinkButton With {.Text = "What is new", .SubText = "Opens the page of the latest changes."}
        Using dialog As New UI.UpdateDialog(New List(Of Controls.CommandLinkButton) From {download, news}) With {.Title = "Updates", .Message = "Look for a newer version of " & Application.ProductName & "."}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            If dialog.SelectedItem Is download Then StartupModule.OpenDownloadPage() Else StartupModule.OpenUpdatePage()
        End Using
    End Sub

    ' The regex builder opens from the search's name box with the box's pattern; OK hands the new pattern back to it.
    Private Sub OnFileNameRegexClick(ByVal sender As Object, ByVal e As EventArgs) Handles FileNameRegexButton.Click
        Using builder As New CStringProperty
            builder.RegExTextBox.Text = FileNameComboBox.Text
            If builder.ShowDialog(Me) = DialogResult.OK Then FileNameComboBox.Text = builder.Pattern
        End Using
    End Sub

End Class
End Namespace
