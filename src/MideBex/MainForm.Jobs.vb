Imports System.IO
Imports System.ComponentModel

Namespace MideBex
Partial Public Class MainForm

    ' Set while the saved workspace fills the controls, so their handlers skip their refresh.
    Private _loadingSettings As Boolean
    Private forceRegroup As Boolean
    Private _layerCount As Integer
    Private _lastFileId As Integer
    Private filesLoaded As Boolean
    Private groupKeys As New List(Of String)
    Private tooltipKey As String = ""
    Private tooltipTicks As Integer
    Private tooltipLocation As Point

    Private Sub ShowStatus(ByVal text As String)
        statusLabel.Text = text
    End Sub

    Private Sub UpdateFileCount(ByVal count As Integer)
        filesCountLabel.Text = CStr(count) & " files"
    End Sub

    Private Sub UpdateActionCount(ByVal count As Integer)
        actionsCountLabel.Text = CStr(count) & " actions"
    End Sub

    Private Sub SortItems()
        fileListView.Sort()
    End Sub

    ' The file list's tiles are as big as the thumbnails DrawFileItem draws; their loader runs from here on.
    Private Sub LoadListViewIcons()
        ' selectedIndex is used as the thumbnail edge length. For example, 100 gives images of
        ' 100x130 and tiles of 120x140.
        fileListView.LargeImageList = New ImageList With {.ImageSize = New Size(selectedIndex, selectedIndex + 30)}
        fileListView.TileSize = New Size(selectedIndex + 20, selectedIndex + 40)
        ' As a background thread it does not keep the process alive after the window closes. A
        ' Thread can be started only once, so this method runs once per workerThread.
        workerThread.IsBackground = True
        workerThread.Start()
    End Sub

    Private Sub CreateToolTips()
        HoverTimer.Interval = 100
    End Sub

    Private Sub InitializeActionControls()
        ShowOptionsPage(Nothing, "")
        UpdateActionCount(actionSequence.Count)
        UpdateToolbarState()
    End Sub

    ' The background thumbnail loader: takes the jobs DrawFileItem queues (on the window's thread, which owns the
    ' queue), decodes each file and hands its thumbnail back to the list.
    Private Sub ProcessJobs()
        ' The loop has no exit of its own; the thread ends only with the process or when it is
        ' aborted.
        Do
            Dim job As FileEntry = Nothing
            ' Invoke runs the lambda on the window's thread and waits for it. The queue is
            ' therefore touched only there, and job, assigned inside the lambda, is ready once
            ' Invoke returns.
            Dim found As Boolean = CBool(Invoke(Function()
                                                     If pendingJobs.Count = 0 Then Return False
                                                     job = pendingJobs.Dequeue()
                                                     Return True
                                                 End Function))
            If Not found Then
                ' With no jobs queued, the thread polls again every 50 ms.
                Threading.Thread.Sleep(50)
                Continue Do
            End If
            ' The entry starts out as the default image. A file that throws or decodes to Nothing
            ' still gets a cached placeholder of the default image's size.
            Dim entry As New CachedEntry With {.Thumbnail = defaultImage, .ImageSize = defaultImage.Size}
            Try
                Dim source As Image = CodecRegistry.GetDecoder(Path.GetExtension(job.Path)).Decoder.Decode(job.Path)
                If source IsNot Nothing Then
                    entry.ImageSize = source.Size
                    ' Decoding and padding happen on this thread; only the finished square
                    ' thumbnail, padded with transparency to selectedIndex on each side, is passed
                    ' to the UI.
                    entry.Thumbnail = ImageHelpers.PadImage(source, selectedIndex, selectedIndex, Color.Transparent)
                End If
            Catch ex As Exception
            End Try
            Invoke(Sub()
                       fileCache(job.Path) = entry
                       ' The index is checked because the list may have shrunk since the job was
                       ' queued.
                       If job.ItemIndex < fileListView.Items.Count Then fileListView.RedrawItems(job.ItemIndex, job.ItemIndex, True)
                   End Sub)
        Loop
    End Sub

    ' The file list draws its selection in the active window's colours.
    Private Sub OnFormActivated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        fileListView.Invalidate()
    End Sub

    ' Closing stops the scan and the processing threads and keeps the settings.
    Private Sub OnWindowClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The scan is only asked to stop; the worker notices the request between files.
        If FileScanner.IsBusy Then FileScanner.CancelAsync()
        If workerThreads IsNot Nothing Then
            For Each worker As Threading.Thread In workerThreads
                If worker IsNot Nothing AndAlso worker.IsAlive Then worker.Abort()
            Next
        End If
        ' Settings are saved after the threads are stopped, in every case.
        My.Settings.Save()
    End Sub

#Region "Folder scan"

    Private Sub StartScan()
        ' CollectFileOptions fills AppState.SearchOptions before they are passed to the worker.
        ' The previous scan's results are cleared so they do not carry over.
        CollectFileOptions()
        addedFiles.Clear()
        isScanning = True
        ShowStatus("Scanning " & AppState.SearchOptions.Folder)
        FileScanner.WorkerReportsProgress = True
        FileScanner.WorkerSupportsCancellation = True
        FileScanner.RunWorkerAsync(AppState.SearchOptions)
    End Sub

    Private Sub OnScanDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles FileScanner.DoWork
        Dim options As MideBex.FileOptions = CType(e.Argument, MideBex.FileOptions)
        Dim depth As SearchOption = If(options.Subfolders, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly)
        ' An empty pattern means no name filter. Otherwise the regex is built once per scan and
        ' ignores case.
        fileNameRegex = If(options.FileName = "", Nothing, New System.Text.RegularExpressions.Regex(options.FileName, System.Text.RegularExpressions.RegexOptions.IgnoreCase))
        scanCount = 0
        ' GetFiles lists the whole tree before the loop starts, so cancellation is checked only
        ' between files.
        For Each filePath As String In Directory.GetFiles(options.Folder, "*", depth)
            If FileScanner.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            scanCount += 1
            Dim file As New FileInfo(filePath)
            ' addedFiles and scanCount are filled on the worker thread; OnScanProgress reads them
            ' on the UI thread to build its status text.
            If MatchesSearch(file, options) Then addedFiles.Add(file)
            FileScanner.ReportProgress(0, file.Name)
        Next
    End Sub

    Private Sub OnScanProgress(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles FileScanner.ProgressChanged
        ShowStatus(CStr(scanCount) & " scanned, " & CStr(addedFiles.Count) & " found: " & CStr(e.UserState))
    End Sub

    Private Sub OnScanCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles FileScanner.RunWorkerCompleted
        isScanning = False
        ' On an error only the message is shown and nothing is added. A cancelled scan carries no
        ' error, so it still adds whatever had been found.
        If e.Error IsNot Nothing Then
            ShowStatus(e.Error.Message)
            Return
        End If
        AddPendingFiles()
    End Sub

    ' A file joins the scan's results when it passes every filter that is switched on.
    Friend Function MatchesSearch(ByVal file As FileInfo, ByVal options As MideBex.FileOptions) As Boolean
        With options
            If fileNameRegex IsNot Nothing AndAlso Not fileNameRegex.IsMatch(file.Name) Then Return False
            ' Masks are split on semicolons, trimmed and matched with Like, with both sides
            ' lowercased. For example, "*.JPG; *.png" accepts "Photo.jpg".
            If .FileType <> "" AndAlso Not Array.Exists(.FileType.ToLower.Split(";"c), Function(mask) file.Name.ToLower Like mask.Trim) Then Return False
            ' Size is measured in megabytes when SizeType is 1 and in kilobytes otherwise. For
            ' example, 3,145,728 bytes is 3 for SizeType 1 and 3072 otherwise.
            If .Size AndAlso Not CompareBy(file.Length / If(.SizeType = 1, 1048576, 1024), .SizeValue, .SizeComparer) Then Return False
            ' Comparing Date.Ticks compares whole days, so the time of day never affects the
            ' result.
            If .CreatedDate AndAlso Not CompareBy(file.CreationTime.Date.Ticks, .CreatedDateValue.Date.Ticks, .CreatedDateComparer) Then Return False
            If .ModifiedDate AndAlso Not CompareBy(file.LastWriteTime.Date.Ticks, .ModifiedDateValue.Date.Ticks, .ModifiedDateComparer) Then Return False
            If .AccessedDate AndAlso Not CompareBy(file.LastAccessTime.Date.Ticks, .AccessedDateValue.Date.Ticks, .AccessedDateComparer) Then Return False
            If Not AttributeMatches(file, FileAttributes.Archive, .ArchivedAttribute) OrElse Not AttributeMatches(file, FileAttributes.Hidden, .HiddenAttribute) OrElse _
               Not AttributeMatches(file, FileAttributes.ReadOnly, .ReadOnlyAttribute) OrElse Not AttributeMatches(file, FileAttributes.System, .SystemAttribute) Then Return False
            ' The costly decode is done only when a dimension filter is on, after all the cheap
            ' file-system checks have passed.
            If .Width OrElse .Height OrElse .Resolution Then
                Dim picture As Image = CodecRegistry.GetDecoder(file.Extension).Decoder.Decode(file.FullName)
                ' A file that does not decode to an image fails any dimension filter.
                If picture Is Nothing Then Return False
                Try
                    If .Width AndAlso Not CompareBy(picture.Width, .WidthValue, .WidthComparer) Then Return False
                    If .Height AndAlso Not CompareBy(picture.Height, .HeightValue, .HeightComparer) Then Return False
                    If .Resolution AndAlso Not CompareBy(picture.HorizontalResolution, .ResolutionValue, .ResolutionComparer) Then Return False
                Finally
                    picture.Dispose()
                End Try
            End If
        End With
        Return True
    End Function

    ' The comparer combos list: greater, greater or equal, equal, less or equal, less.
    Friend Shared Function CompareBy(ByVal value As Double, ByVal wanted As Double, ByVal comparer As Integer) As Boolean
        Select Case comparer
            Case 0 : Return value > wanted
            Case 1 : Return value >= wanted
            Case 2 : Return value = wanted
            Case 3 : Return value <= wanted
            ' Any comparer outside 0 to 3 falls through to "less than". For example, comparer 1
            ' with value 5 and wanted 5 returns True.
            Case Else : Return value < wanted
        End Select
    End Function

    Private Shared Function AttributeMatches(ByVal file As FileInfo, ByVal attribute As FileAttributes, ByVal wanted As CheckState) As Boolean
        ' Indeterminate accepts a file whatever its attribute.
        If wanted = CheckState.Indeterminate Then Return True
        ' Checked requires the attribute to be set and Unchecked requires it to be clear. For
        ' example, a hidden file with wanted Unchecked gives True = False, which is False.
        Return ((file.Attributes And attribute) = attribute) = (wanted = CheckState.Checked)
    End Function

#End Region

End Class
End Namespace
