Imports System.IO
Imports Actions
Imports DevComponents.DotNetBar
Imports Formats

Namespace MideBex
Partial Public Class MainForm
    Inherits Office2007RibbonForm

    ''' <summary>
    ''' Adds a thumbnail button for the specified snapshot to the snapshot panel.
    ''' </summary>
    ''' <param name="PositionIndex">Index of the snapshot.</param>
    ''' <param name="Checked">Whether the button is shown as checked.</param>
    ''' <remarks></remarks>
    Private Sub AddThumbnailButtons(ByVal PositionIndex As Integer, Optional ByVal Checked As Boolean = False)
        ' Builds a fixed 106 by 106 button with its image above its text, showing the caption and
        ' thumbnail stored in itemStates for this index.
        Dim ThisButton As New ButtonItem
        With ThisButton
            .ImagePosition = eImagePosition.Top
            .Checked = Checked
            .FixedSize = New Size(106, 106)
            .ButtonStyle = eButtonStyle.ImageAndText
            ' The index is kept in Tag because RemoveThumbnailButton finds the button by comparing
            ' Tag with the index it is given.
            .Tag = PositionIndex
            .Text = itemStates(PositionIndex).Caption
            .Image = itemStates(PositionIndex).Thumbnail
        End With
        ' OnSnapshotItemClick is attached here and detached in RemoveThumbnailButton, so the
        ' handler lives exactly as long as the button is in the panel.
        AddHandler ThisButton.Click, AddressOf OnSnapshotItemClick
        SnapshotPanel.Items.Add(ThisButton)
        SnapshotPanel.Refresh()
    End Sub

    ''' <summary>
    ''' Removes the thumbnail button of the specified snapshot from the snapshot panel.
    ''' </summary>
    ''' <param name="PositionIndex">Index of the snapshot.</param>
    ''' <remarks></remarks>
    Private Sub RemoveThumbnailButton(ByVal PositionIndex As Integer)
        Dim btni As BaseItem
        For Each btni In SnapshotPanel.Items
            Dim ThisButton As ButtonItem
            ' Each item's Tag is converted to an Integer and compared with the wanted snapshot
            ' index.
            Select Case CInt(btni.Tag)
                Case PositionIndex
                    ThisButton = CType(btni, ButtonItem)
                    RemoveHandler ThisButton.Click, AddressOf OnSnapshotItemClick
                    SnapshotPanel.Items.Remove(btni)
                    ' Leaving right after Remove stops the For Each from moving on over the
                    ' collection it has just changed, and only the first button with a matching
                    ' index is removed.
                    Exit For
            End Select
        Next
        ' Recalculating the layout closes the gap left by the removed button.
        SnapshotPanel.RecalcLayout()
    End Sub

    ''' <summary>
    ''' Set to True while the form itself is changing views or input controls, so the four Sync
    ''' handlers below do nothing. Each method that sets it first saves the old value and restores
    ''' it at the end, so nested calls leave the caller's setting in place.
    ''' </summary>
    Private suppressSync As Boolean
#Region "FileSearch"

    ''' <summary>
    ''' Sets the filesearch values to the FileOptions Instance.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CollectFileOptions()
        ' Copies every search filter from the controls into the shared search options that the
        ' file search reads. ApplyFileOptionsToForm does the reverse.
        With AppState.SearchOptions
            .AccessedDate = AccessedDateCheckBox.Checked
            ' The comparer is stored as the combo box's SelectedIndex cast to ImageKind, so the
            ' order of the combo items must match the order of the enum values. The same holds for
            ' every comparer below.
            .AccessedDateComparer = CType(AccessedDateComparerComboBox.SelectedIndex, ImageKind)
            .AccessedDateValue = AccessedDateInput.Value
            ' CheckState keeps all three states of an attribute box, including Indeterminate, and
            ' not just on or off.
            .ArchivedAttribute = CType(ArchivedCheckBox.CheckState, CheckState)
            .CreatedDate = CreatedDateCheckBox.Checked
            .CreatedDateComparer = CType(CreatedDateComparerComboBox.SelectedIndex, ImageKind)
            .CreatedDateValue = CreatedDateInput.Value
            .FileName = FileNameComboBox.Text
            .FileType = CStr(CallByName(FileTypeComboBox.SelectedItem, String.Intern(Helpers.StringLookup.UnpackString("", 1282208915)), CallType.Get))
            .Folder = ItemSelector.FolderPath
            .Height = HeightCheckBox.Checked
            .HeightComparer = CType(HeightComparerComboBox.SelectedIndex, ImageKind)
            .HeightValue = HeightInput.Value
            .HiddenAttribute = CType(HiddenCheckBox.CheckState, CheckState)
            .ModifiedDate = ModifiedDateCheckBox.Checked
            .ModifiedDateComparer = CType(ModifiedDateComparerComboBox.SelectedIndex, ImageKind)
            .ModifiedDateValue = ModifiedDateInput.Value
            .ReadOnlyAttribute = CType(ReadOnlyCheckBox.CheckState, CheckState)
            .Resolution = ResolutionCheckBox.Checked
            .ResolutionComparer = CType(ResolutionComparerComboBox.SelectedIndex, ImageKind)
            .ResolutionValue = ResolutionInput.Value
            .Size = SizeCheckBox.Checked
            .SizeComparer = CType(SizeComparerComboBox.SelectedIndex, ImageKind)
            .SizeType = SizeUnitComboBox.SelectedIndex
            .SizeValue = QuantityInput.Value
            .Subfolders = ItemSelector.IncludeSubfolders
            .SystemAttribute = CType(SystemCheckBox.CheckState, CheckState)
            .Width = WidthCheckBox.Checked
            .WidthComparer = CType(WidthComparerComboBox.SelectedIndex, ImageKind)
            .WidthValue = WidthInput.Value
        End With
    End Sub
    ''' <summary>
    ''' Sets the GUI input elements to match the values within the FileOptions Instance.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyFileOptionsToForm()
        ' Setting suppressSync during the fill stops handlers that react to these control changes
        ' from syncing views. The previous value is restored at the end.
        Dim Resized As Boolean = suppressSync
        suppressSync = True
        With AppState.SearchOptions
            WidthInput.Value = .WidthValue
            WidthComparerComboBox.SelectedIndex = .WidthComparer
            WidthCheckBox.Checked = .Width
            SystemCheckBox.CheckState = .SystemAttribute
            ItemSelector.IncludeSubfolders = .Subfolders
            QuantityInput.Value = .SizeValue
            SizeUnitComboBox.SelectedIndex = .SizeType
            SizeComparerComboBox.SelectedIndex = .SizeComparer
            SizeCheckBox.Checked = .Size
            ResolutionInput.Value = .ResolutionValue
            ResolutionComparerComboBox.SelectedIndex = .ResolutionComparer
            ResolutionCheckBox.Checked = .Resolution
            ReadOnlyCheckBox.CheckState = .ReadOnlyAttribute
            HeightInput.Value = .HeightValue
            HeightComparerComboBox.SelectedIndex = .HeightComparer
            HeightCheckBox.Checked = .Height
            ItemSelector.FolderPath = .Folder
            ' The saved file type is looked up by position in pendingFiles, so that list must be
            ' in the same order as the combo items. A result of -1 (not found) or 0 both select
            ' the first item.
            Dim typeIndex As Integer = pendingFiles.IndexOf(.FileType)
            If typeIndex > 0 Then
                FileTypeComboBox.SelectedIndex = typeIndex
            Else
                FileTypeComboBox.SelectedIndex = 0
            End If
            FileNameComboBox.Text = .FileName
            CreatedDateInput.Value = .CreatedDateValue
            CreatedDateComparerComboBox.SelectedIndex = .CreatedDateComparer
            CreatedDateCheckBox.Checked = .CreatedDate
            ArchivedCheckBox.CheckState = .ArchivedAttribute
            AccessedDateInput.Value = .AccessedDateValue
            AccessedDateComparerComboBox.SelectedIndex = .AccessedDateComparer
            AccessedDateCheckBox.Checked = .AccessedDate
            HiddenCheckBox.CheckState = .HiddenAttribute
            ModifiedDateCheckBox.Checked = .ModifiedDate
            ModifiedDateComparerComboBox.SelectedIndex = .ModifiedDateComparer
            ModifiedDateInput.Value = .ModifiedDateValue
        End With
        suppressSync = Resized
    End Sub

#End Region

    ''' <summary>
    ''' Applies one action and returns its image. If the action reports failure, the unchanged
    ''' source image is returned instead.
    ''' </summary>
    Private Function ApplyActionStep(ByRef Action As IAction, ByRef Source As Image) As Image
        Dim Result As ActionResult = Action.Apply(Source)
        If Result.Succeded Then
            Return Result.Image
        End If
        Return Source
    End Function

    ''' <summary>
    ''' Applies the action sequence to the image, starting after the last processed step.
    ''' </summary>
    ''' <param name="Sequence">The actions to apply.</param>
    ''' <param name="ByPassPreview">If True, every action is applied, whether it is in use or not.</param>
    ''' <returns>The processed image.</returns>
    ''' <remarks></remarks>
    Private Function ApplyActionSequence(ByRef Sequence As List(Of ActionSequenceItem), Optional ByVal ByPassPreview As Boolean = False) As Image
        ' Picks the starting image. When editIndex is -1 there are no cached steps, so work starts
        ' from a clone of the original. Otherwise it starts from the cached result of step
        ' editIndex. For example, with editIndex 2 and five actions, it clones cache entry 2 and
        ' runs only steps 3 and 4.
        Dim ResultImage As Image
        If editIndex <> -1 Then
            ResultImage = CType(thumbnailCache(editIndex).Clone, Image)
        Else
            ResultImage = CType(currentImage.Clone, Image)
        End If
        ' The working copy is converted to 32 bpp before any action runs, whichever branch
        ' supplied it.
        ImageHelpers.ConvertTo32bpp(ResultImage)
        ' CacheStepResult is passed as the callback, so the result after each step is stored under
        ' its step index for the next incremental run.
        ResultImage = RunActionSequence(Sequence, editIndex + 1, ResultImage, ByPassPreview, AddressOf CacheStepResult)
        ' Marks every step as processed, so the next call resumes after the end.
        ' ResetAndRefreshImages and ApplyToAllImages set it back to -1 to force a full rerun.
        editIndex = Sequence.Count - 1
        StatusProgressBar.Value = 0
        Return ResultImage
    End Function
    ''' <summary>
    ''' Saves the processed images to a dictionary of Images.
    ''' </summary>
    ''' <param name="StepIndex">Current indexnumber.</param>
    ''' <param name="StepCount">Total number of indexes.</param>
    ''' <param name="ByrefTarget">Current image.</param>
    ''' <remarks></remarks>
    Private Sub CacheStepResult(ByVal StepIndex As Integer, ByVal StepCount As Integer, ByRef ByrefTarget As Image)
        ' A clone is stored, because later steps keep changing the working image. When an entry
        ' for this step already exists, its old image is disposed before the new one replaces it.
        If thumbnailCache.ContainsKey(StepIndex) = False Then
            thumbnailCache.Add(StepIndex, CType(ByrefTarget.Clone, Image))
        Else
            thumbnailCache(StepIndex).Dispose()
            thumbnailCache(StepIndex) = CType(ByrefTarget.Clone, Image)
        End If
        ' Progress counts finished steps as a percentage. For step index 2 of 4 steps: 100 * 3 / 4
        ' = 75.
        StatusProgressBar.Value = CInt(((100 * (StepIndex + 1)) / StepCount))
        ' Pumping the message queue lets the progress bar repaint between steps. It can also
        ' deliver clicks, which RefreshPreview guards against with isSyncScroll.
        Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Reports the progress and increases the ProgressBar.
    ''' </summary>
    ''' <param name="StepIndex">Current indexnumber.</param>
    ''' <param name="StepCount">Total number of indexes.</param>
    ''' <param name="ByrefTarget">Current image.</param>
    ''' <remarks></remarks>
    Private Sub ReportStepProgress(ByVal StepIndex As Integer, ByVal StepCount As Integer, ByRef ByrefTarget As Image)
        ' Uses the same percentage as CacheStepResult but stores no image, for runs whose
        ' intermediate results are not needed.
        StatusProgressBar.Value = CInt(((100 * (StepIndex + 1)) / StepCount))
    End Sub
    ''' <summary>
    ''' Ignores the step report.
    ''' </summary>
    ''' <param name="StepIndex">Current indexnumber.</param>
    ''' <param name="StepCount">Total number of indexes.</param>
    ''' <param name="ByrefTarget">Current image.</param>
    ''' <remarks></remarks>
    Private Sub IgnoreStepProgress(ByVal StepIndex As Integer, ByVal StepCount As Integer, ByRef ByrefTarget As Image)
    End Sub
    ''' <summary>
    ''' Ignores the step report.
    ''' </summary>
    ''' <param name="StepIndex">Current indexnumber.</param>
    ''' <param name="StepCount">Total number of indexes.</param>
    ''' <param name="ByrefTarget">Current image.</param>
    ''' <remarks></remarks>
    Private Sub IgnoreStepCompleted(ByVal StepIndex As Integer, ByVal StepCount As Integer, ByRef ByrefTarget As Image)

    End Sub
    ''' <summary>
    ''' Runs the actions from Startindex to the end of the list. A step that is not in use is
    ''' skipped unless ByPassPreview is True. The format check and the callback still run for every
    ''' index, so skipped steps also get a cache entry and count toward progress.
    ''' </summary>
    Private Function RunActionSequence(ByVal Sequence As List(Of ActionSequenceItem), ByVal Startindex As Integer, ByVal Source As Image, ByVal ByPassPreview As Boolean, ByVal ProcessingMethod As ImageLoadCallback) As Image
        Dim ResultImage As Image = Source
        For i As Integer = Startindex To Sequence.Count - 1
            If ByPassPreview OrElse Sequence(i).InUse Then
                ResultImage = Sequence(i).Action.Apply(ResultImage).Image
            End If
            ' An image that comes back in any format other than 32 bpp ARGB or 24 bpp RGB is
            ' converted to 32 bpp before the next step runs.
            If ResultImage.PixelFormat <> Drawing.Imaging.PixelFormat.Format32bppArgb Then
                If ResultImage.PixelFormat <> Drawing.Imaging.PixelFormat.Format24bppRgb Then
                    ImageHelpers.ConvertTo32bpp(ResultImage)
                End If
            End If
            ProcessingMethod.Invoke(i, Sequence.Count, ResultImage)
        Next
        Return ResultImage
    End Function
    ''' <summary>
    ''' Sets the ImageView.Image to the Current State of ImageSource
    ''' </summary>
    ''' <param name="ByPassPreview"></param>
    ''' <remarks></remarks>
    Private Sub RefreshPreview(Optional ByVal ByPassPreview As Boolean = False)
        ' Nothing is drawn until an image has been loaded.
        If currentImage Is Nothing Then
            Return
        End If
        ' isSyncScroll is cleared while a refresh runs and set again at the end. A second call
        ' that arrives during the refresh, for example through DoEvents in CacheStepResult,
        ' therefore returns at once.
        If Not isSyncScroll Then
            Return
        End If
        isSyncScroll = False

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim Resized As Boolean = suppressSync
        suppressSync = True

        Dim SourceBitmap As Image = Nothing
        ' Copies of what both views show now are taken so they can be put back if processing
        ' fails.
        If LeftImageView.Image IsNot Nothing Then
            SourceBitmap = New Bitmap(LeftImageView.Image)
        End If
        Dim DestinationBitmap As Image = Nothing
        If RightImageView.Image IsNot Nothing Then
            DestinationBitmap = New Bitmap(RightImageView.Image)
        End If
        Dim AbortError As Boolean = False
        Dim ErrorMessage As String = ""
        Dim ProcessedImage As Image = Nothing

        Try
            ' When ApplyForAll is off, only the selected action is applied, to a fresh clone of
            ' the original. With no action selected, the plain clone is shown. When it is on, the
            ' whole sequence runs through the step cache.
            If Not AppState.PreviewSettings.ApplyForAll Then
                Dim currentAction As IAction = GetSelectedAction()
                Dim bm As Image = CType(currentImage.Clone, Image)
                If currentAction IsNot Nothing Then
                    ImageHelpers.ConvertTo32bpp(bm)
                    Dim ar As ActionResult = GetSelectedAction().Apply(bm)
                    If ar.Succeded Then
                        ProcessedImage = ar.Image
                    Else
                        AbortError = True
                        ErrorMessage = ar.Message
                    End If
                Else
                    ProcessedImage = bm
                End If
            Else
                ProcessedImage = ApplyActionSequence(actionSequence, AppState.ConfirmDelete)
            End If
        Catch
            AbortError = True
            ErrorMessage = String.Intern(Helpers.StringLookup.UnpackString("", 917818600))
        End Try

        ' On failure, the saved copies go back into the views, so the display stays as it was
        ' before the refresh.
        If AbortError Then
            LeftImageView.Image = SourceBitmap
            RightImageView.Image = DestinationBitmap
        Else
            ' Origins are only linked when the processed image has the same size as the original,
            ' since only then does a point in one view match the same point in the other.
            If ProcessedImage.Size = currentImage.Size Then
                AppState.PreviewSettings.SyncOrigin = True
            Else
                AppState.PreviewSettings.SyncOrigin = False
            End If
            LeftImageView.Image = ProcessedImage
            ProcessedImage.Dispose()
            ProcessedImage = Nothing
            ' In split view, the right pane shows the unprocessed original for comparison. It then
            ' takes the left pane's zoom, and its origin too when the sizes match, or its view is
            ' reset when sync is off.
            If AppState.PreviewSettings.SplitView AndAlso Not ByPassPreview Then
                RightImageView.Image = currentImage
                If AppState.PreviewSettings.SyncView Then
                    If AppState.PreviewSettings.SyncOrigin Then
                        RightImageView.Origin = LeftImageView.Origin
                    End If
                    RightImageView.ZoomFactor = LeftImageView.ZoomFactor
                Else
                    RightImageView.ResetView()
                End If
            End If
            ' After a successful refresh, the saved copies are no longer needed and are disposed.
            If SourceBitmap IsNot Nothing Then
                SourceBitmap.Dispose()
            End If
            SourceBitmap = Nothing
            If DestinationBitmap IsNot Nothing Then
                DestinationBitmap.Dispose()
            End If
            DestinationBitmap = Nothing
        End If

        ' Reports the outcome to the user. The error message is empty when the refresh succeeded.
        SetInfoText(AbortError, ErrorMessage)
        suppressSync = Resized
        Me.Cursor = Windows.Forms.Cursors.Default
        isSyncScroll = True
    End Sub
    ''' <summary>
    ''' Saves the current image to a file chosen by the user.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveImageAs()
        ' The encoder is chosen from the extension of the chosen file name. The displayed image is
        ' cloned so that normalizing it for saving does not change what is on screen.
        If _secondaryItems.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim TargetFile As String = _secondaryItems.FileName
            Dim TargetExtension As String = Path.GetExtension(TargetFile)
            Dim TargetEncoder As EncoderInfo = CodecRegistry.GetEncoder(TargetExtension)
            Dim SaveBitmap As Bitmap = CType(LeftImageView.Image.Clone, Bitmap)
            CodecHelper.NormalizeImage(SaveBitmap)
            TargetEncoder.Encoder.Encode(TargetFile, CodecHelper.CreateEncoderOptions(TargetEncoder.Encoder, SaveBitmap))
            SaveBitmap.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Loads the specific file and sets ImageSource to it.
    ''' </summary>
    ''' <param name="filePath">File Path</param>
    ''' <remarks></remarks>
    Private Sub LoadImageFile(ByVal filePath As String)
        ' The decoder is chosen from the file's extension. A Nothing result leaves the current
        ' image as it is, and any exception is caught and discarded, so a failed load also keeps
        ' the previous image shown.
        Dim fi As New FileInfo(filePath)
        Try
            Dim picture As Image = CodecRegistry.GetDecoder(fi.Extension).Decoder.Decode(fi.FullName)
            If picture Is Nothing Then Exit Sub
            currentImage = picture
            ResetAndRefreshImages()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads the app's default image, or one random image from the collection returned by the FileSearch.
    ''' </summary>
    ''' <remarks></remarks>
    ''' <param name="loadRandom">If True and the search found files, a random file from the search results will be loaded. Otherwise the app's Default Image will be loaded.</param>
    Private Sub LoadImage(Optional ByVal loadRandom As Boolean = True)
        ' A random file is used only when the search has found files and the caller asked for one.
        ' Otherwise the built-in default image is loaded.
        If AppState.Files.Count <> 0 AndAlso loadRandom Then
            Dim randomizer As Random = New Random()
            ' Next(1, Count + 1) returns a value from 1 to Count, and subtracting 1 gives a
            ' position from 0 to Count - 1. For 3 ids, that is 0, 1 or 2. The id found there is
            ' then the key into Files.
            Dim fi As FileInfo = AppState.Files.Item(AppState.FileIds.Item(randomizer.[Next](1, AppState.FileIds.Count + 1) - 1))
            currentImage = CodecRegistry.GetDecoder(fi.Extension).Decoder.Decode(fi.FullName)
        Else
            ' A clone of the resource is used, so the form works on its own copy.
            currentImage = CType(My.Resources.defaultimage.Clone, Image)
        End If
        ResetAndRefreshImages()
    End Sub
    ''' <summary>
    ''' Loads the ImageSource into the ImageControls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetAndRefreshImages()
        ' Both views are forced to reset when the image changes, then go back to the left view's
        ' earlier setting. editIndex is set to -1 before the refresh so the new image is not
        ' combined with cached steps from the old one.
        Dim ResetView As Boolean = LeftImageView.ResetViewonImageChange
        LeftImageView.ResetViewonImageChange = True
        RightImageView.ResetViewonImageChange = True
        editIndex = -1
        RefreshPreview(False)
        ' Old snapshots are cleared before the original snapshot of the new image is added.
        ClearSnapshots(True)
        AddOriginalSnapshot()
        LeftImageView.ResetViewonImageChange = ResetView
        RightImageView.ResetViewonImageChange = ResetView
    End Sub
    ''' <summary>
    ''' Sets the view of the GUI up for the SplitView or for the single view.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateSplitViewLayout()
        ' Split mode shows the original on the right with the left view's origin and zoom, then
        ' attaches the four handlers that mirror zoom and origin in both directions. Single mode
        ' collapses the split panel and detaches the same four handlers.
        If AppState.PreviewSettings.SplitView Then
            Dim Resized As Boolean = suppressSync
            suppressSync = True

            LeftImageView.SuspendLayout()
            RightImageView.SuspendLayout()
            RightImageView.Image = currentImage
            RightImageView.Origin = LeftImageView.Origin
            RightImageView.ZoomFactor = LeftImageView.ZoomFactor
            SyncViewButton.Enabled = True

            SplitExpandablePanel.Expanded = True

            ' The image panel gets half of the space left beside the split panel. For example, an
            ' area 1000 wide with a 40-wide split panel gives (1000 - 40) / 2 = 480.
            ImageExpandablePanel.Width = CInt(((PreviewAreaPanel.Width - SplitExpandablePanel.Width) / 2))
            AddHandler LeftImageView.ZoomChanged, AddressOf SyncZoomToRight
            AddHandler LeftImageView.OriginChanged, AddressOf SyncOriginToRight
            AddHandler RightImageView.ZoomChanged, AddressOf SyncZoomToLeft
            AddHandler RightImageView.OriginChanged, AddressOf SyncOriginToLeft
            LeftImageView.ResumeLayout(True)
            RightImageView.ResumeLayout(True)
            suppressSync = Resized
        Else
            Dim Resized As Boolean = suppressSync
            suppressSync = True

            LeftImageView.SuspendLayout()
            RightImageView.SuspendLayout()
            SyncViewButton.Enabled = False
            SplitExpandablePanel.Expanded = False
            ImageExpandablePanel.TitleHeight = 0

            RemoveHandler LeftImageView.ZoomChanged, AddressOf SyncZoomToRight
            RemoveHandler LeftImageView.OriginChanged, AddressOf SyncOriginToRight
            RemoveHandler RightImageView.ZoomChanged, AddressOf SyncZoomToLeft
            RemoveHandler RightImageView.OriginChanged, AddressOf SyncOriginToLeft
            LeftImageView.ResumeLayout(True)
            RightImageView.ResumeLayout(True)
            suppressSync = Resized
        End If
    End Sub

    ''' <summary>
    ''' Flips the sync setting. When sync is turned on, the zoom is copied at once, and the origin
    ''' is copied only if both images have the same width and height.
    ''' </summary>
    Private Sub ToggleSyncView(sender As Object, e As EventArgs) Handles SyncViewButton.Click
        SyncViewButton.Checked = Not SyncViewButton.Checked
        AppState.PreviewSettings.SyncView = SyncViewButton.Checked
        If AppState.PreviewSettings.SyncView Then
            RightImageView.ZoomFactor = LeftImageView.ZoomFactor
            If RightImageView.Image.Width = LeftImageView.Image.Width AndAlso
                RightImageView.Image.Height = LeftImageView.Image.Height Then
                RightImageView.Origin = LeftImageView.Origin
            End If
        End If
    End Sub

    Private Sub ShowSingleView(sender As Object, e As EventArgs) Handles SingleViewButton.Click
        AppState.PreviewSettings.SplitView = False
        UpdateSplitViewLayout()
    End Sub

    Private Sub ShowSplitView(sender As Object, e As EventArgs) Handles SplitViewButton.Click
        AppState.PreviewSettings.SplitView = True
        UpdateSplitViewLayout()
    End Sub

    Private Sub ShowDefaultImage(sender As Object, e As EventArgs) Handles DefaultImageButton.Click
        LoadImage(False)
    End Sub

    Private Sub LoadRandomImage(sender As Object, e As EventArgs)
        LoadImage(True)
    End Sub

    Private Sub PreviousImageItem(sender As Object, e As EventArgs) Handles PreviousButton.Click
        ' Steps back through the list and wraps from the first item to the last. The item's Tag
        ' holds the key of its file in AppState.Files.
        If pageNumber > 0 Then pageNumber -= 1 Else pageNumber = fileListView.Items.Count - 1
        LoadImageFile(AppState.Files.Item(CInt(fileListView.Items.Item(pageNumber).Tag)).FullName)

        ' The selected indices are collected first, because clearing Selected while looping over
        ' SelectedItems would change that collection during the loop.
        Dim sr As List(Of Integer) = New List(Of Integer)
        Dim lvItem As System.Windows.Forms.ListViewItem
        For Each lvItem In fileListView.SelectedItems
            sr.Add(lvItem.Index)
        Next
        Dim tmpint As Integer
        For Each tmpint In sr
            fileListView.Items(tmpint).Selected = False
        Next
        fileListView.Items.Item(pageNumber).Selected = True
        fileListView.EnsureVisible(pageNumber)
    End Sub

    Private Sub NextImageItem(sender As Object, e As EventArgs) Handles NextButton.Click
        ' Steps forward through the list and wraps from the last item back to the first. Selection
        ' is then moved the same way as in PreviousImageItem.
        If pageNumber < fileListView.Items.Count - 1 Then pageNumber += 1 Else pageNumber = 0
        LoadImageFile(AppState.Files.Item(CInt(fileListView.Items.Item(pageNumber).Tag)).FullName)

        Dim sr As List(Of Integer) = New List(Of Integer)
        Dim lvItem As System.Windows.Forms.ListViewItem
        For Each lvItem In fileListView.SelectedItems
            sr.Add(lvItem.Index)
        Next
        Dim tmpint As Integer
        For Each tmpint In sr
            fileListView.Items(tmpint).Selected = False
        Next
        fileListView.Items.Item(pageNumber).Selected = True
        fileListView.EnsureVisible(pageNumber)
    End Sub

    Private Sub ApplyToCurrentImageOnly(sender As Object, e As EventArgs) Handles ApplyCurrentButton.Click
        AppState.PreviewSettings.ApplyForAll = False
        RefreshPreview()
    End Sub

    Private Sub ApplyToAllImages(sender As Object, e As EventArgs) Handles ApplyAllButton.Click
        ' When switching from single-action mode, the step cache is treated as stale, so the whole
        ' sequence reruns from the original.
        If AppState.PreviewSettings.ApplyForAll = False Then
            editIndex = -1
        End If
        AppState.PreviewSettings.ApplyForAll = True
        RefreshPreview()
    End Sub

    Private Sub ToggleLivePreview(sender As Object, e As EventArgs)
        ' Flips the button's checked state and stores it as the live preview setting.
        LivePreviewButton.Checked = Not LivePreviewButton.Checked
        AppState.PreviewSettings.LivePreview = LivePreviewButton.Checked
    End Sub

    Private Sub RefreshPreviewClick(sender As Object, e As EventArgs)
        RefreshPreview()
    End Sub
    ''' <summary>
    ''' isLiveRefresh stops ping-pong between the views. Setting the right origin raises its
    ''' OriginChanged event, which calls SyncOriginToLeft, and that call returns because the flag is
    ''' set. The origin is copied only when sync is on and the image sizes match.
    ''' </summary>
    Private Sub SyncOriginToRight()
        If Not suppressSync Then
            If isLiveRefresh Then
                Return
            End If
            If AppState.PreviewSettings.SplitView Then
                If AppState.PreviewSettings.SyncView AndAlso AppState.PreviewSettings.SyncOrigin Then
                    isLiveRefresh = True
                    RightImageView.Origin = LeftImageView.Origin
                    isLiveRefresh = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Zoom is mirrored whenever sync is on, whatever the sizes. DoZoom is given the left view's
    ''' origin along with its factor.
    ''' </summary>
    Private Sub SyncZoomToRight()
        If Not suppressSync Then
            If isLiveRefresh Then
                Return
            End If
            If AppState.PreviewSettings.SplitView Then
                If AppState.PreviewSettings.SyncView Then
                    isLiveRefresh = True
                    RightImageView.DoZoom(LeftImageView.ZoomFactor, LeftImageView.Origin)
                    isLiveRefresh = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Mirror of SyncOriginToRight, copying the right view's origin to the left, under the same
    ''' flags.
    ''' </summary>
    Private Sub SyncOriginToLeft()
        If Not suppressSync Then
            If isLiveRefresh Then
                Return
            End If
            If AppState.PreviewSettings.SplitView Then
                If AppState.PreviewSettings.SyncView AndAlso AppState.PreviewSettings.SyncOrigin Then
                    isLiveRefresh = True
                    LeftImageView.Origin = RightImageView.Origin
                    isLiveRefresh = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Mirror of SyncZoomToRight, copying the right view's zoom and origin to the left view.
    ''' </summary>
    Private Sub SyncZoomToLeft()
        If Not suppressSync Then
            If isLiveRefresh Then
                Return
            End If
            If AppState.PreviewSettings.SplitView Then
                If AppState.PreviewSettings.SyncView Then
                    isLiveRefresh = True
                    LeftImageView.DoZoom(RightImageView.ZoomFactor, RightImageView.Origin)
                    isLiveRefresh = False
                End If
            End If
        End If
    End Sub


    Private Sub ResizeSplitPanes(sender As Object, e As EventArgs)
        LeftViewPanel.SuspendLayout()
        ImageExpandablePanel.SuspendLayout()
        ' The left pane takes half of the preview panel's width after 8 is subtracted. For
        ' example, 808 gives 400.
        LeftViewPanel.Width = CInt(((PreviewExpandablePanel.Width - 8) / 2))
        LeftViewPanel.ResumeLayout(True)
        ImageExpandablePanel.ResumeLayout(True)
    End Sub
End Class
End Namespace
