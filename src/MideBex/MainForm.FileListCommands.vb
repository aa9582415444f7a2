Imports System.IO
Imports Helpers

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    ''' <summary>
    ''' Draw Items in View
    ''' </summary>
    ''' <param name="e">Für gewöhnlich Tiles</param>
    Private Sub DrawFileItem(ByVal sender As Object, ByVal e As DrawListViewItemEventArgs)
        ' Owner-draw handler for the tile view. It picks the cached thumbnail or a placeholder,
        ' queues thumbnail jobs for missing or outdated cache entries, paints the selection or
        ' hover frame, then draws the image and a shortened caption. selectedIndex serves as the
        ' thumbnail edge length throughout.
        Dim w As Integer
        Dim h As Integer
        Dim img As Image
        Dim text2draw As String
        Dim job As FileEntry
        Dim s1 As Size
        Dim newJob As FileEntry
        ' The item's Tag holds the index into AppState.Files and AppState.NamesById, not the
        ' item's position in the list.
        Dim id As Integer = CInt(e.Item.Tag)
        Dim file As FileInfo = AppState.Files(id)
        If fileCache.ContainsKey(file.FullName) Then
            img = fileCache(file.FullName).Thumbnail
            s1 = fileCache(file.FullName).ImageSize
            ' A cached thumbnail is dropped when it is smaller than selectedIndex in a dimension
            ' where the source image is not. With selectedIndex 128, a 96x72 thumbnail of a
            ' 1600x1200 image is regenerated. A 100x80 thumbnail of a 100x80 image is kept,
            ' because the source is no larger.
            If (img.Width < selectedIndex AndAlso s1.Width >= selectedIndex) OrElse (img.Height < selectedIndex AndAlso s1.Height >= selectedIndex) Then
                img = waitingForm
                ' defaultImage is shared between entries, so it is never disposed; any other
                ' thumbnail is disposed before its entry is removed.
                If Not fileCache(file.FullName).Thumbnail Is defaultImage Then fileCache(file.FullName).Thumbnail.Dispose()
                fileCache(file.FullName) = Nothing
                fileCache.Remove(file.FullName)
                newJob.Path = file.FullName
                newJob.ItemIndex = e.ItemIndex
                ' The Contains check keeps an equal job from being queued twice while an earlier
                ' one is still waiting. waitingForm is drawn in the meantime.
                If Not pendingJobs.Contains(newJob) Then pendingJobs.Enqueue(newJob)
            End If
        Else
            job.Path = file.FullName
            job.ItemIndex = e.ItemIndex
            If Not pendingJobs.Contains(job) Then pendingJobs.Enqueue(job)
            img = waitingForm
        End If

        ' The tile background is cleared to white only when the Default state bit is set.
        If (e.State And ListViewItemStates.Default) <> 0 Then e.Graphics.FillRectangle(Brushes.White, e.Bounds)

        ' Frames depend on whether this form is the active one. When it is active there are three
        ' looks (selected, hot, and selected and hot), each with its own pen and gradient colours.
        ' When it is not active, only selected items get a grey frame.
        If Form.ActiveForm Is Me Then
            ' This branch handles selected but not hot. The two hot cases follow, so at most one
            ' of the three branches paints.
            If e.Item.Selected And (e.State And ListViewItemStates.Hot) = 0 Then
                ' All frames share one shape: horizontal lines inset 3 px at each end, the bottom
                ' edge 4 px above Bounds.Bottom, and a gradient filling the inside from 1 px below
                ' the top.
                e.Graphics.DrawLine(MouseUpPen, e.Bounds.X + 3, e.Bounds.Y, e.Bounds.Right - 3, e.Bounds.Y) 'Oberer Rahmen
                e.Graphics.DrawLine(MouseUpPen, e.Bounds.Right - 1, e.Bounds.Y + 2, e.Bounds.Right - 1, e.Bounds.Bottom - 6)
                e.Graphics.DrawLine(MouseUpPen, e.Bounds.X + 3, e.Bounds.Bottom - 4, e.Bounds.Right - 3, e.Bounds.Bottom - 4) 'Unterer Rahmen
                e.Graphics.DrawLine(MouseUpPen, e.Bounds.X + 1, e.Bounds.Y + 2, e.Bounds.X + 1, e.Bounds.Bottom - 6) 'Linker Strich
                Dim r As New RectangleF(e.Bounds.X + 2, e.Bounds.Y + 1, e.Bounds.Width - 3, e.Bounds.Height - 5)
                Using gradient As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(246, 251, 253), Color.FromArgb(213, 239, 252), Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(gradient, r)
                End Using
            End If
            If (e.State And ListViewItemStates.Hot) <> 0 And Not e.Item.Selected Then
                e.Graphics.DrawLine(MouseOverPen, e.Bounds.X + 3, e.Bounds.Y, e.Bounds.Right - 3, e.Bounds.Y) 'Oberer Rahmen
                e.Graphics.DrawLine(MouseOverPen, e.Bounds.Right - 1, e.Bounds.Y + 2, e.Bounds.Right - 1, e.Bounds.Bottom - 6)
                e.Graphics.DrawLine(MouseOverPen, e.Bounds.X + 3, e.Bounds.Bottom - 4, e.Bounds.Right - 3, e.Bounds.Bottom - 4) 'Unterer Rahmen
                e.Graphics.DrawLine(MouseOverPen, e.Bounds.X + 1, e.Bounds.Y + 2, e.Bounds.X + 1, e.Bounds.Bottom - 6) 'Linker Strich
                Dim r As New RectangleF(e.Bounds.X + 2, e.Bounds.Y + 1, e.Bounds.Width - 3, e.Bounds.Height - 5)
                Using gradient As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(245, 250, 253), Color.FromArgb(232, 245, 253), Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(gradient, r)
                End Using
            End If
            If (e.State And ListViewItemStates.Hot) <> 0 And e.Item.Selected Then
                e.Graphics.DrawLine(MouseDownPen, e.Bounds.X + 3, e.Bounds.Y, e.Bounds.Right - 3, e.Bounds.Y) 'Oberer Rahmen
                e.Graphics.DrawLine(MouseDownPen, e.Bounds.Right - 1, e.Bounds.Y + 2, e.Bounds.Right - 1, e.Bounds.Bottom - 6)
                e.Graphics.DrawLine(MouseDownPen, e.Bounds.X + 3, e.Bounds.Bottom - 4, e.Bounds.Right - 3, e.Bounds.Bottom - 4) 'Unterer Rahmen
                e.Graphics.DrawLine(MouseDownPen, e.Bounds.X + 1, e.Bounds.Y + 2, e.Bounds.X + 1, e.Bounds.Bottom - 6) 'Linker Strich
                Dim r As New RectangleF(e.Bounds.X + 2, e.Bounds.Y + 1, e.Bounds.Width - 3, e.Bounds.Height - 5)
                Using gradient As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(242, 249, 253), Color.FromArgb(197, 232, 250), Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(gradient, r)
                End Using
            End If
        Else
            If e.Item.Selected Then
                e.Graphics.DrawLine(StandardPen, e.Bounds.X + 3, e.Bounds.Y, e.Bounds.Right - 3, e.Bounds.Y) 'Oberer Rahmen
                e.Graphics.DrawLine(StandardPen, e.Bounds.Right - 1, e.Bounds.Y + 2, e.Bounds.Right - 1, e.Bounds.Bottom - 6)
                e.Graphics.DrawLine(StandardPen, e.Bounds.X + 3, e.Bounds.Bottom - 4, e.Bounds.Right - 3, e.Bounds.Bottom - 4) 'Unterer Rahmen
                e.Graphics.DrawLine(StandardPen, e.Bounds.X + 1, e.Bounds.Y + 2, e.Bounds.X + 1, e.Bounds.Bottom - 6) 'Linker Strich
                Dim r As New RectangleF(e.Bounds.X + 2, e.Bounds.Y + 1, e.Bounds.Width - 3, e.Bounds.Height - 5)
                Using gradient As New Drawing2D.LinearGradientBrush(r, Color.FromArgb(248, 248, 248), Color.FromArgb(229, 229, 229), Drawing2D.LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(gradient, r)
                End Using
            End If
        End If

        'Zeichnen des Bildes
        w = Math.Min(selectedIndex, img.Width)
        h = Math.Min(selectedIndex, img.Height)
        ' The image is capped at selectedIndex on each side, centred, and raised 12 px to leave
        ' room for the caption. In a 150x160 tile with selectedIndex 128, a 128x96 image is drawn
        ' at X+11, Y+20.
        e.Graphics.DrawImage(img, CSng(e.Bounds.X + (e.Bounds.Width - w) / 2), CSng(e.Bounds.Y + (e.Bounds.Height - h) / 2 - 12), w, h)

        text2draw = ""
        ' A name stored in NamesById replaces the file name as the caption.
        If AppState.NamesById(id) = "" Then
            text2draw = file.Name
        Else
            text2draw = AppState.NamesById(id)
        End If
        ' The caption is limited to selectedIndex / 5 - 2 characters. With selectedIndex 100 the
        ' limit is 18, so a 19-character name is cut to 18 characters and gets the unpacked suffix
        ' appended.
        If text2draw.Length > selectedIndex / 5 - 2 Then
            text2draw = Strings.Left(text2draw, CInt(selectedIndex / 5 - 2)) & StringLookup.UnpackString("", 106611084)
        End If
        ' The caption is centred using its measured width and placed selectedIndex + 10 px below
        ' the top of the tile, which is below the image area.
        e.Graphics.DrawString(text2draw, fileListView.Font, Brushes.Black, e.Bounds.X + (e.Bounds.Width - e.Graphics.MeasureString(text2draw, fileListView.Font).Width) / 2, e.Bounds.Y + selectedIndex + 10)
    End Sub

    Private Sub OnScanButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnScan.Click
        ' The same button starts a scan and, while FileScanner is busy, asks it to cancel.
        If Not FileScanner.IsBusy Then
            StartScan()
        Else
            FileScanner.CancelAsync()
        End If
    End Sub

    'Suchfunktionen
    ''' <summary>
    ''' Suche nach Text im Textfeld
    ''' </summary>
    Private Sub OnSearchClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        ' btnFilter runs the backward search, while Enter and btnFindNext run the forward search.
        FindPreviousMatch(Me.txtSearch.TextBox.Text)
    End Sub

    Private Sub RefreshCommandStates(ByVal sender As Object) Handles txtSearch.InputTextChanged
        ' Any text change forgets the current match position. Because btnFilter needs matchIndex
        ' above 0, it is always disabled right after typing, until a click on a list item sets
        ' matchIndex again. Both buttons also require btnExport to be enabled.
        matchIndex = -1
        btnFindNext.Enabled = (btnExport.Enabled And Not txtSearch.TextBox.Text = "")
        btnFilter.Enabled = (btnExport.Enabled And Not txtSearch.TextBox.Text = "" And matchIndex > 0)
    End Sub

    Private Sub OnSearchTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        ' This repeats the reset in RefreshCommandStates for the TextChanged event; the two
        ' handlers must stay in step.
        matchIndex = -1
        btnFindNext.Enabled = (btnExport.Enabled And Not txtSearch.TextBox.Text = "")
        btnFilter.Enabled = (btnExport.Enabled And Not txtSearch.TextBox.Text = "" And matchIndex > 0)
    End Sub

    Private Sub OnSearchKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then FindNextMatch(Me.txtSearch.TextBox.Text)
    End Sub

    ''' <summary>
    ''' Suche das erste Element nach dem aktuellen
    ''' </summary>
    Private Sub OnSearchRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        FindNextMatch(Me.txtSearch.TextBox.Text)
    End Sub

    Private Sub OnInvertSelectionClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ToggleSelection()
    End Sub

    Private Sub OnAboutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        ShowAbout()
    End Sub

    'Kontextmenü
    Private Sub OnListMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ItemSuperTooltip.HideTooltip()
    End Sub

    Private Sub OnOpenSelectedFileClick(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenSelectedFile()
    End Sub

    Private Sub OnCopyToFolderClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToFolderButton.Click
        CopySelectedFiles()
    End Sub

    Private Sub OnCopyItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToClipboardButton.Click
        CopySelectedFilesToClipboard()
    End Sub

    Private Sub OnOpenContainingFolderClick(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenContainingFolder()
    End Sub

    Private Sub OnRefreshItemsClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ItemSuperTooltip.HideTooltip()
        ' Besides hiding the visible tooltip, this also cancels any tooltip that is still pending.
        CancelTooltip()
    End Sub

    Private Sub OnPreviewSelectedClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PreviewSelectedButton.Click
        If fileListView.SelectedItems.Count > 0 Then
            ' Only the first selected item is previewed. pageNumber takes its position in the
            ' list, while the file itself is found through its Tag.
            pageNumber = fileListView.SelectedItems(0).Index
            LoadImageFile(AppState.Files(CInt(fileListView.SelectedItems(0).Tag)).FullName)
            EnterPreview()
        End If
    End Sub

    Private Sub OnOpenFileClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If fileListView.SelectedItems.Count > 0 Then
            ' Process.Start receives only the file path, so the file opens in the program
            ' associated with it.
            System.Diagnostics.Process.Start(AppState.Files(CInt(fileListView.SelectedItems(0).Tag)).FullName)
        End If
    End Sub

    Private Sub OnListMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Any mouse movement over the list hides the super tooltip, just as leaving the list does.
        ItemSuperTooltip.HideTooltip()
    End Sub

    Private Sub OnListEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        fileListView.Select()
    End Sub

#Region "User Key"
    Private Sub OnListMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim item As ListViewItem = fileListView.GetItemAt(e.X, e.Y)
        ' A click on an item makes it the starting point for the search and re-evaluates
        ' btnFilter. Clicking the first item (index 0) leaves btnFilter disabled, since matchIndex
        ' must be above 0.
        If Not item Is Nothing Then matchIndex = item.Index : btnFilter.Enabled = (btnExport.Enabled And Not txtSearch.TextBox.Text = "" And matchIndex > 0)
    End Sub

    Private Sub OnListDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim item As ListViewItem = fileListView.GetItemAt(e.X, e.Y) 'Bestimme das geklickte Objekt
        If Not item Is Nothing Then
            Dim p As String = AppState.Files(CInt(item.Tag)).FullName
            ' FileListDoubleClick 0 opens the internal preview and 1 opens the file through
            ' Process.Start; any other value ignores the double-click.
            Select Case My.Settings.FileListDoubleClick
                Case 0
                    ' As in OnPreviewSelectedClick, pageNumber is set to the item's list position
                    ' before LoadImageFile and EnterPreview run.
                    pageNumber = item.Index
                    LoadImageFile(p)
                    EnterPreview()
                Case 1
                    System.Diagnostics.Process.Start(p)
            End Select
        End If
    End Sub

    Private Sub OnListKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.C 'Copy Selected
                ' Only Ctrl+C copies; a plain C key does nothing here.
                If e.Control Then CopySelectedFilesToClipboard()
            Case Keys.Delete
                RemoveSelectedItems()
        End Select
    End Sub

    Private Sub OnItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs)
        UpdateMenuStates()
        ' The selected count is formatted with an unpacked format string and followed by an
        ' unpacked suffix.
        lblSelected.Text = Format(fileListView.SelectedItems.Count, StringLookup.UnpackString("", 1674142083)) & StringLookup.UnpackString("", 850463503)
    End Sub

    Private Sub OnListSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateMenuStates()
    End Sub

#End Region

#Region "Ribbon"

    '''''''''''''''''''''''''''''''''''''
    '''Datei
    Private Sub OnSortRequested(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSort.Click
        SortItems()
    End Sub

    Private Sub OnClearListClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClearListButton.Click
        ' Menu states are refreshed after clearing, so the buttons reflect the emptied list.
        ClearAll()
        UpdateMenuStates()
    End Sub

    Private Sub OnDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectionButton.Click
        RemoveSelectedItems()
    End Sub

    Private Sub OnExportListClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ExportListWithDialog()
    End Sub

    Private Sub OnLoadListClick(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadFromChosenFile()
    End Sub

    '''''''''''''''''''''''''''''''''''''
    ''Ansicht
    Private Sub OnDetailsViewClick(ByVal sender As Object, ByVal e As EventArgs) Handles DetailsViewButton.Click
        If AppState.FileListSettings.View = ViewMode.Details Then Exit Sub
        Dim index As Integer
        AppState.FileListSettings.View = ViewMode.Details
        ' Leaving tile view turns owner drawing off, so DrawFileItem no longer paints the items.
        fileListView.OwnerDraw = False
        fileListView.LabelEdit = False
        If fileListView.Items.Count > 0 Then
            Try
                ' The item at (20, 25), near the top-left of the tiles, is the one kept in view.
                ' Over empty space GetItemAt returns Nothing, and the exception from reading Index
                ' falls back to item 0.
                index = fileListView.GetItemAt(20, 25).Index
            Catch ex As Exception
                index = 0
            End Try
        End If
        fileListView.View = View.Details
        ' Setting TopItem after the view switch scrolls the details list so that the same item
        ' sits at the top.
        If fileListView.Items.Count > 0 Then fileListView.TopItem = fileListView.Items(index)
    End Sub

    ''' <summary>
    ''' Zeige als Thumbnails an
    ''' </summary>
    Private Sub OnTileViewClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThumbnailsViewButton.Click
        If AppState.FileListSettings.View = ViewMode.Thumbnails Then Exit Sub
        Dim index As Integer
        Dim visibleIndex As Integer
        Dim target As Integer
        Dim newTop As Integer

        AppState.FileListSettings.View = ViewMode.Thumbnails
        ' Tile view needs owner drawing so that DrawFileItem paints the thumbnails and captions.
        fileListView.OwnerDraw = True
        fileListView.LabelEdit = True
        If fileListView.Items.Count > 0 Then index = fileListView.TopItem.Index
        fileListView.View = View.Tile
        If fileListView.Items.Count > 0 Then
            ' EnsureVisible may leave the old top item at the bottom of the view. The item at (10,
            ' 30) shows what is actually on top, and the ?. operator falls back to index when
            ' there is no item there.
            fileListView.EnsureVisible(index)
            visibleIndex = If(fileListView.GetItemAt(10, 30)?.Index, index)
            ' target lies as far past index as the visible top lies before it. With index 40 and a
            ' visible top of 32, target is 48, and making 48 visible pulls item 40 toward the top.
            ' The result is clamped to the range 0 to Count-1.
            target = index + (index - visibleIndex)
            If target > fileListView.Items.Count - 1 Then
                newTop = fileListView.Items.Count - 1
            Else
                newTop = target
            End If
            If newTop < 0 Then newTop = 0
            fileListView.EnsureVisible(newTop)
        End If
    End Sub

    Private Sub OnGroupNoneClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupNone.Click
        ' The current grouping is remembered before groups are switched off. After ByType, None,
        ' ByType, lastGroupMode is still ByType, so the second ByType click exits before LoadFiles
        ' unless forceRegroup is set.
        lastGroupMode = AppState.FileListSettings.GroupBy
        AppState.FileListSettings.GroupBy = FileGroupMode.None
        fileListView.ShowGroups = False
    End Sub

    Private Sub OnGroupByTypeClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupByType.Click
        AppState.FileListSettings.GroupBy = FileGroupMode.ByType
        ' ShowGroups is turned on before the early exit, so groups reappear even when no reload
        ' happens.
        If Not fileListView.ShowGroups Then fileListView.ShowGroups = True
        If AppState.FileListSettings.GroupBy = lastGroupMode AndAlso Not forceRegroup Then Exit Sub
        lastGroupMode = AppState.FileListSettings.GroupBy
        ' LoadFiles repopulates the list only when the grouping really changed or forceRegroup is
        ' set.
        LoadFiles()
    End Sub

    Private Sub OnGroupByDateClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupByDate.Click
        AppState.FileListSettings.GroupBy = FileGroupMode.ByDate
        If Not fileListView.ShowGroups Then fileListView.ShowGroups = True
        If AppState.FileListSettings.GroupBy = lastGroupMode AndAlso Not forceRegroup Then Exit Sub
        lastGroupMode = AppState.FileListSettings.GroupBy
        ' As with grouping by type, the reload happens only for a real change of grouping or when
        ' forceRegroup is set.
        LoadFiles()
    End Sub

#End Region

End Class
End Namespace
