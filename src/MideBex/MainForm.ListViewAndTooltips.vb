Imports System.IO
Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    ''' <summary>
    ''' Enables ribbon commands from the list's current state. Whole-list commands need at least one
    ''' item, selection commands need at least one selected item, and the search buttons also need
    ''' non-empty search text. Call it again after anything that changes the item count, the
    ''' selection, the search text or matchIndex.
    ''' </summary>
    Private Sub UpdateMenuStates()
        Me.ItemsButton.Enabled = Me.fileListView.Items.Count > 0
        Me.ItemsButton2.Enabled = Me.ItemsButton.Enabled
        Me.TwelfthButton.Enabled = Me.ItemsButton.Enabled
        Me.ItemsButton3.Enabled = Me.ItemsButton.Enabled
        Me.ItemsButton4.Enabled = Me.ItemsButton.Enabled
        Me.SelectionButton.Enabled = Me.fileListView.SelectedItems.Count > 0
        Me.CopyToFolderButton.Enabled = Me.SelectionButton.Enabled
        Me.CopyToClipboardButton.Enabled = Me.SelectionButton.Enabled
        Me.PreviewSelectedButton.Enabled = Me.SelectionButton.Enabled
        Me.OpenSelectedButton.Enabled = Me.SelectionButton.Enabled
        Me.OpenFolderButton.Enabled = Me.SelectionButton.Enabled
        Me.PropertiesButton.Enabled = Me.SelectionButton.Enabled
        Me.ItemsButton5.Enabled = Me.ItemsButton.Enabled
        Me.ItemsButton6.Enabled = Me.ItemsButton.Enabled
        Me.btnFindNext.Enabled = Me.ItemsButton.Enabled And Not Me.txtSearch.TextBox.Text = ""
        ' Filtering also needs matchIndex above 0, so while matchIndex is 0 or -1 this button
        ' stays disabled even when search text is present.
        Me.btnFilter.Enabled = Me.ItemsButton.Enabled And Not Me.txtSearch.TextBox.Text = "" And Me.matchIndex > 0
        Me.txtSearch.Enabled = Me.ItemsButton.Enabled
    End Sub

#Region "Private Methods"
    ''' <summary>
    ''' Receives events from the mouse hook that EnterPreview installs. It acts only while
    ''' isDragging is true, which EnterPreview sets, and only on XButton1 (the back button), which
    ''' ends preview. Every other button is ignored.
    ''' </summary>
    Private Sub HandleMouseButton(ByVal sender As Object, ByVal e As Hooks.HookMouseEventArgs)
        If Me.isDragging Then
            If e.Button = MouseButtons.XButton1 Then
                Me.ExitPreview()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Undoes EnterPreview in reverse order: unhook, detach the handler, then clear the flag. Each
    ''' RemoveHandler detaches one attachment, so EnterPreview and this method must alternate for
    ''' HandleMouseButton to be attached at most once.
    ''' </summary>
    Private Sub DisablePreviewMouseHook()
        _tracker.Unhook()
        RemoveHandler _tracker.MouseAction, AddressOf HandleMouseButton
        Me.isDragging = False
    End Sub

    ''' <summary>
    ''' Releases the hook before switching tabs, so the back button stops being intercepted. Focus
    ''' then returns to the file list so keyboard navigation resumes there.
    ''' </summary>
    Private Sub ExitPreview()
        Me.DisablePreviewMouseHook()
        Me.MainTabControl.SelectedTab = Me.FilesTab
        Me.fileListView.Select()
    End Sub

    ''' <summary>
    ''' The hook is installed before isDragging is set. HandleMouseButton ignores events until the
    ''' flag is true, so a click that arrives in between does nothing.
    ''' </summary>
    Private Sub EnterPreview()
        _tracker.Hook()
        AddHandler _tracker.MouseAction, AddressOf HandleMouseButton
        Me.isDragging = True
        Me.MainTabControl.SelectedTab = Me.PreviewTab
        Me.PreviewView.Select()
    End Sub

    ''' <summary>
    ''' Disables the input panels and, while busy, swaps the header panel for a centered progress
    ''' picture. The new box is reached by position 4, and the False branch removes position 4. Both
    ''' depend on FilesExpandablePanel holding exactly four controls before a True call, so calls
    ''' must alternate True, then False.
    ''' </summary>
    Private Sub SetBusyState(ByVal busy As Boolean)
        Me.RibbonBar2.Enabled = Not busy
        Me.FolderGroupPanel.Enabled = Not busy
        Me.SizeGroupPanel.Enabled = Not busy
        Me.DatesGroupPanel.Enabled = Not busy
        Me.AttributesGroupPanel.Enabled = Not busy
        Me.ScanGroupPanel.Enabled = Not busy
        Me.ZoomSlider.Enabled = Not busy
        If busy Then
            Me.HeaderPanel.Visible = False
            Me.HeaderPanel.Dock = DockStyle.None
            Dim progressBox As New PictureBox
            With progressBox
                .BackColor = Color.White
                .Image = My.Resources.progress
                .SizeMode = PictureBoxSizeMode.CenterImage
            End With
            Me.FilesExpandablePanel.Controls.Add(progressBox)
            Me.FilesExpandablePanel.Controls(4).Dock = DockStyle.Fill
            ' Invalidate(True) followed by Update repaints the panel and its children at once. The
            ' work that follows runs on the UI thread and would otherwise hold off painting until
            ' it finished.
            Me.FilesExpandablePanel.Invalidate(True)
            Me.FilesExpandablePanel.Update()
        Else
            Me.FilesExpandablePanel.Controls.RemoveAt(4)
            Me.HeaderPanel.Dock = DockStyle.Fill
            Me.HeaderPanel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Regroups the existing list items according to GroupBy. Each item's Tag is an index into
    ''' AppState.Files. groupKeys runs parallel to fileListView.Groups, so IndexOf on a key gives
    ''' the group's position directly. Example: items in folders A, B, A give keys [A, B] and group
    ''' indexes 0, 1, 0.
    ''' </summary>
    Private Sub LoadFiles()
        Me.filesLoaded = False
        Me.SetBusyState(True)
        ' Starting at -1 lets the first increment give the first new group index 0.
        Dim groupCount As Integer = -1
        Dim groupIndex As Integer = -1
        Dim itemGroup As Integer = -1
        Dim itemCount As Integer = -1
        Dim batchCount As Integer = 0
        ' BeginUpdate suspends redrawing until EndUpdate, so clearing and refilling the groups
        ' repaints once.
        Me.fileListView.BeginUpdate()
        Me.fileListView.Groups.Clear()
        Me.groupKeys.Clear()
        Dim file As FileInfo
        Dim decoder As Formats.DecoderInfo
        Dim fileGroup As ListViewGroup
        Dim item As ListViewItem
        For Each item In Me.fileListView.Items
            file = AppState.Files(CInt(item.Tag))
            itemCount += 1
            batchCount += 1
            ' Every 300 items, DoEvents pumps pending messages so the window stays responsive.
            ' User input can be processed mid-loop as well, which is why SetBusyState disabled the
            ' panels first.
            If batchCount = 300 Then
                batchCount = 0
                Application.DoEvents()
            End If
            Select Case AppState.FileListSettings.GroupBy
                Case FileGroupMode.Folder
                    groupIndex = Me.groupKeys.IndexOf(file.DirectoryName)
                    If groupIndex < 0 Then
                        Me.groupKeys.Add(file.DirectoryName)
                        groupCount += 1
                        itemGroup = groupCount
                        ' The group's name is its position as text and its header is the directory
                        ' path. Tag keeps a copy of the header text.
                        fileGroup = New ListViewGroup(itemGroup.ToString, file.DirectoryName)
                        fileGroup.Tag = fileGroup.Header
                        Me.fileListView.Groups.Add(fileGroup)
                    Else
                        itemGroup = groupIndex
                    End If
                Case FileGroupMode.Format
                    ' Groups by decoder name rather than by raw extension, so different extensions
                    ' served by the same decoder land in one group. The header joins the decoder
                    ' name with its extension list after a Replace.
                    decoder = CodecRegistry.GetDecoder(file.Extension)
                    groupIndex = Me.groupKeys.IndexOf(decoder.Name)
                    If groupIndex < 0 Then
                        Me.groupKeys.Add(decoder.Name)
                        groupCount += 1
                        itemGroup = groupCount
                        fileGroup = New ListViewGroup(itemGroup.ToString, decoder.Name & String.Intern(Helpers.StringLookup.UnpackString("", 492070997)) & _
                                                      Replace(decoder.Extensions, String.Intern(Helpers.StringLookup.UnpackString("", 482268341)), String.Intern(Helpers.StringLookup.UnpackString("", 245451169))) & _
                                                      String.Intern(Helpers.StringLookup.UnpackString("", 490507635)))
                        fileGroup.Tag = fileGroup.Header
                        Me.fileListView.Groups.Add(fileGroup)
                    Else
                        itemGroup = groupIndex
                    End If
            End Select
            ' itemGroup is either the index of the group just added, which equals groupCount, or
            ' the existing group's position from groupKeys.
            item.Group = Me.fileListView.Groups(itemGroup)
        Next
        ' EndUpdate runs before OnFilesLoaded and before the busy state ends, so the regrouped
        ' list is fully drawn before controls are re-enabled.
        Me.fileListView.EndUpdate()
        Me.OnFilesLoaded()
        Me.SetBusyState(False)
    End Sub

    Private Sub OnFilesLoaded()
    End Sub

    ''' <summary>
    ''' Every sort handler returns early when the requested setting is already active, so repeated
    ''' clicks do not trigger another busy cycle or re-sort. This one clears the comparer and the
    ''' list's SortDirection before calling Sort.
    ''' </summary>
    Private Sub OnSortNoneClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortNoneButton.Click
        If AppState.FileListSettings.SortBy <> FileSortField.None Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortBy = FileSortField.None
            Me.fileListView.ListViewItemSorter = Nothing
            Me.fileListView.SortDirection = SortOrder.None
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' A new FileNameComparer replaces whichever comparer was active. The chosen field is stored in
    ''' AppState.FileListSettings before sorting.
    ''' </summary>
    Private Sub OnSortNameClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortNameButton.Click
        If AppState.FileListSettings.SortBy <> FileSortField.Name Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortBy = FileSortField.Name
            Me.fileListView.ListViewItemSorter = New FileNameComparer()
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' There is no Handles clause here, so this runs only when attached with AddHandler.
    ''' </summary>
    Private Sub OnSortSizeClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppState.FileListSettings.SortBy <> FileSortField.Size Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortBy = FileSortField.Size
            Me.fileListView.ListViewItemSorter = New FileSizeComparer()
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' Despite the handler's name, it selects LastWriteTime and LastWriteTimeComparer. It has no
    ''' Handles clause either.
    ''' </summary>
    Private Sub OnSortTypeClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppState.FileListSettings.SortBy <> FileSortField.LastWriteTime Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortBy = FileSortField.LastWriteTime
            Me.fileListView.ListViewItemSorter = New LastWriteTimeComparer()
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    Private Sub OnSortDateClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortDateButton.Click
        If AppState.FileListSettings.SortBy <> FileSortField.CreationTime Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortBy = FileSortField.CreationTime
            Me.fileListView.ListViewItemSorter = New CreationTimeComparer()
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' Only the stored SortOrder changes before re-sorting. The comparer and the list's
    ''' SortDirection are left as they are, so the direction takes effect only through what the
    ''' active comparer does with it.
    ''' </summary>
    Private Sub OnSortAscendingClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SortAscendingButton.Click
        If AppState.FileListSettings.SortOrder <> SortOrder.Ascending Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortOrder = SortOrder.Ascending
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    Private Sub OnSortDescendingClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If AppState.FileListSettings.SortOrder <> SortOrder.Descending Then
            Me.SetBusyState(True)
            AppState.FileListSettings.SortOrder = SortOrder.Descending
            Me.fileListView.Sort()
            Me.SetBusyState(False)
        End If
    End Sub

    ''' <summary>
    ''' Counts timer ticks after ResetTooltipDelay sets tooltipTicks to 0. Nine ticks raise it to 9,
    ''' and the tenth tick shows the tooltip, so the delay is about ten timer intervals.
    ''' </summary>
    Private Sub OnTooltipTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tooltipFlTimer.Tick
        If Me.tooltipTicks < 9 Then
            Me.tooltipTicks += 1
        Else
            Me.ShowTooltipNow()
        End If
    End Sub

    ''' <summary>
    ''' Builds or reuses the tooltip content for hoveredIndex, then arms the delay timer. Content is
    ''' cached by full path in tooltipInfos. A cached entry only gets its header refreshed, because
    ''' the display name can change, while its details and thumbnail stay as they were first built.
    ''' </summary>
    Private Sub ShowItemTooltip()
        Dim tooltipInfo As DevComponents.DotNetBar.SuperTooltipInfo = Nothing
        Dim action As ActionInfo = Nothing
        Dim decodedImage As Image = Nothing
        Dim thumbnail As Image = Nothing
        Me.ItemSuperTooltip.HideTooltip()

        ' hoveredIndex must be a valid item index; OnItemHover sets it just before calling here.
        Dim item As ListViewItem = Me.fileListView.Items(Me.hoveredIndex)
        Dim fileIndex As Integer = CInt(item.Tag)
        Dim file As FileInfo = AppState.Files(fileIndex)
        Dim displayName As String = AppState.NamesById(fileIndex)
        Dim headerSuffix As String = ""
        If displayName <> "" Then
            headerSuffix = String.Intern(Helpers.StringLookup.UnpackString("", 2141188601)) & displayName & String.Intern(Helpers.StringLookup.UnpackString("", 816041457))
        End If

        If Me.tooltipInfos.ContainsKey(file.FullName) Then
            tooltipInfo = Me.tooltipInfos(file.FullName)
            tooltipInfo.HeaderText = file.Name & headerSuffix
        Else
            ' A decode failure is swallowed and leaves decodedImage Nothing. The tooltip then
            ' falls back to defaultImage and has no image detail lines.
            Try
                decodedImage = CodecRegistry.GetDecoder(file.Extension).Decoder.Decode(file.FullName)
            Catch ex As Exception
            End Try
            Dim imageDetails As String = ""
            Dim imageInfo As String = ""
            If decodedImage IsNot Nothing Then
                imageDetails = String.Intern(Helpers.StringLookup.UnpackString("", 1309568215)) & CodecRegistry.GetDecoder(file.Extension.ToLower()).Name & _
                               String.Intern(Helpers.StringLookup.UnpackString("", 1707888996)) & CStr(decodedImage.Width) & _
                               String.Intern(Helpers.StringLookup.UnpackString("", 170474567)) & CStr(decodedImage.Height) & _
                               String.Intern(Helpers.StringLookup.UnpackString("", 2111095075)) & ImageHelpers.GetPixelFormatName(decodedImage.PixelFormat) & _
                               vbCrLf & "Resolution: " & Format(decodedImage.HorizontalResolution, "0") & " dpi" & vbCrLf
                imageInfo = Me.BuildImageInfo(decodedImage)
                Try
                    thumbnail = ImageHelpers.PadImage(decodedImage, 180, 180, Color.Transparent)
                Catch ex As Exception
                End Try
                ' PadImage may hand back the very same image object. The source is disposed only
                ' when a different image came back, because the thumbnail is kept by the cached
                ' tooltip. If PadImage threw, thumbnail is Nothing, so the source is disposed and
                ' the tooltip has no picture.
                If thumbnail IsNot decodedImage Then decodedImage.Dispose()
            Else
                thumbnail = Me.defaultImage
            End If

            Dim headerText As String = file.Name & headerSuffix
            Dim footerText As String = ""
            ' The pieces already carry their own labels and line breaks, so Join uses an empty
            ' separator. imageDetails and imageInfo are empty strings when decoding failed.
            Dim bodyParts() As String = {"Directory: ", Path.GetDirectoryName(file.FullName), _
                                         vbCrLf & "Created: ", CStr(file.CreationTime), _
                                         vbCrLf & "Last Modified: ", CStr(file.LastWriteTime), _
                                         vbCrLf & "Size: ", Format(file.Length, "### #### ##0"), _
                                         " bytes" & vbCrLf, _
                                         imageDetails, imageInfo}
            tooltipInfo = New DevComponents.DotNetBar.SuperTooltipInfo(headerText, footerText, Join(bodyParts, ""), thumbnail, _
                                                                      Nothing, CType(18, DevComponents.DotNetBar.eTooltipColor))
            ' Caching by full path means later hovers over the same file skip decoding entirely.
            Me.tooltipInfos.Add(file.FullName, tooltipInfo)
        End If

        ' A fresh ActionInfo wraps the item on each hover. actionsByKey keeps one per path, and
        ' removing any older entry first keeps Add from meeting an existing key. ShowTooltipNow
        ' then finds the latest action.
        action = New ActionInfo(item)
        Me.tooltipKey = file.FullName
        If Me.actionsByKey.ContainsKey(Me.tooltipKey) Then
            Me.actionsByKey.Remove(Me.tooltipKey)
        End If
        Me.actionsByKey.Add(Me.tooltipKey, action)
        Me.ItemSuperTooltip.SetSuperTooltip(action, tooltipInfo)

        ' Places the tooltip just below the item's bottom-left corner, in screen coordinates. An
        ' item whose bounds start at X 10 and end at Bottom 60 gives client point (11, 62) before
        ' conversion.
        Me.tooltipLocation = Me.fileListView.PointToScreen(New Point(item.Bounds.X + 1, item.Bounds.Bottom + 2))
        ' Showing is deferred to the timer. ShowTooltipNow reads the tooltipKey and
        ' tooltipLocation stored just above.
        Me.ResetTooltipDelay()
    End Sub

    ''' <summary>
    ''' Returns an empty string, so imageInfo adds nothing to the tooltip body.
    ''' </summary>
    Private Function BuildImageInfo(ByVal source As Image) As String
        Return ""
    End Function

    Private Sub ResetTooltipDelay()
        Me.tooltipTicks = 0
        Me.tooltipFlTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Stopping the timer means a pending tooltip never appears. An already visible tooltip is not
    ''' hidden here.
    ''' </summary>
    Private Sub CancelTooltip()
        Me.tooltipFlTimer.Enabled = False
        Me.tooltipTicks = 0
    End Sub

    ''' <summary>
    ''' Cancels first so the timer stops and later ticks don't show the tooltip again.
    ''' </summary>
    Private Sub ShowTooltipNow()
        Me.CancelTooltip()
        Me.ItemSuperTooltip.ShowTooltip(Me.actionsByKey(Me.tooltipKey), Me.tooltipLocation)
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Runs only when ShowThumbnails is on. Moving to a different item stops the pending countdown
    ''' and hides the current tooltip before the new one is built. Hovering the same item again
    ''' simply rebuilds and restarts the delay.
    ''' </summary>
    Private Sub OnItemHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs)
        If AppState.ShowThumbnails Then
            If Not Me.hoveredIndex = e.Item.Index Then
                Me.CancelTooltip()
                Me.ItemSuperTooltip.HideTooltip()
            End If
            Me.hoveredIndex = e.Item.Index
            Me.ShowItemTooltip()
        End If
    End Sub
#End Region

#Region "Private Methods"
    Private Sub ShowAbout()
        StartupModule.ShowMessage(String.Intern(Helpers.StringLookup.UnpackString("", 1785438836)), _
                               String.Intern(Helpers.StringLookup.UnpackString("", 1988821596)), _
                               String.Intern(Helpers.StringLookup.UnpackString("", 1941589615)))
    End Sub

    ''' <summary>
    ''' Searches backward from matchIndex - 1 down to 0, testing each item's second column
    ''' case-insensitively. The search does not wrap. In Default view the normalized text is the
    ''' regex itself, while Extended view wraps it between two fixed strings. Any other view leaves
    ''' the pattern empty, which matches the first item checked.
    ''' </summary>
    Private Sub FindPreviousMatch(ByVal searchText As String)
        Dim match As ListViewItem = Nothing
        Dim pattern As String = ""
        Select Case AppState.FileListSettings.View
            Case ViewMode.Default
                pattern = ImageHelpers.NormalizeText(searchText)
            Case ViewMode.Extended
                pattern = String.Intern(Helpers.StringLookup.UnpackString("", 7437836)) & ImageHelpers.NormalizeText(searchText) & String.Intern(Helpers.StringLookup.UnpackString("", 1807759438))
        End Select
        Dim matcher As New System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' A matchIndex of -1 becomes 0, so the deselect below uses a valid index. With matchIndex
        ' 0 the loop runs from -1 down to 0 and never executes, so nothing changes.
        If Me.matchIndex - 1 < 0 Then
            Me.matchIndex = 0
        End If
        Dim index As Integer
        For index = Me.matchIndex - 1 To 0 Step -1
            Dim candidate As ListViewItem = Me.fileListView.Items(index)
            ' Every item must have at least two subitems, or SubItems(1) fails.
            If matcher.Match(candidate.SubItems(1).Text).Success Then
                match = candidate
                Exit For
            End If
        Next
        If Not match Is Nothing Then
            ' Only the previous match is deselected; any other selected items stay selected.
            Me.fileListView.Items(Me.matchIndex).Selected = False
            Me.matchIndex = match.Index
            match.Selected = True
            Me.fileListView.EnsureVisible(Me.matchIndex)
        End If
    End Sub

    ''' <summary>
    ''' Searches forward from the item after matchIndex to the last item, using the same pattern
    ''' rules as FindPreviousMatch. With 10 items, matchIndex 4 checks 5 to 9, and matchIndex 9
    ''' gives (9 + 1) Mod 10 = 0, so the search restarts at the top.
    ''' </summary>
    Private Sub FindNextMatch(ByVal searchText As String)
        Dim match As ListViewItem = Nothing
        Dim pattern As String = ""
        Select Case AppState.FileListSettings.View
            Case ViewMode.Default
                pattern = ImageHelpers.NormalizeText(searchText)
            Case ViewMode.Extended
                pattern = String.Intern(Helpers.StringLookup.UnpackString("", 578471291)) & ImageHelpers.NormalizeText(searchText) & String.Intern(Helpers.StringLookup.UnpackString("", 268734284))
        End Select
        Dim matcher As New System.Text.RegularExpressions.Regex(pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' After the list shrinks, a matchIndex past the end is reset to 0 before the start index
        ' is computed.
        If Me.matchIndex >= Me.fileListView.Items.Count Then Me.matchIndex = 0
        ' Mod needs at least one item. UpdateMenuStates keeps btnFindNext disabled while the list
        ' is empty.
        Dim index As Integer = (Me.matchIndex + 1) Mod Me.fileListView.Items.Count
        Dim lastIndex As Integer = Me.fileListView.Items.Count - 1
        For index = index To lastIndex
            Dim candidate As ListViewItem = Me.fileListView.Items(index)
            If matcher.Match(candidate.SubItems(1).Text).Success Then
                match = candidate
                Exit For
            End If
        Next
        If Not match Is Nothing Then
            ' A matchIndex of -1 means no earlier match is selected, so there is nothing to
            ' deselect.
            If Me.matchIndex > -1 Then Me.fileListView.Items(Me.matchIndex).Selected = False
            Me.matchIndex = match.Index
            match.Selected = True
            Me.fileListView.EnsureVisible(Me.matchIndex)
        End If
    End Sub
#End Region

End Class
End Namespace
