' The batch run (the Start button) and the start of the gallery export (the gallery button); the thread buttons.
Namespace MideBex
Partial Public Class MainForm

    Private batchFolder As String
    Private batchEncoder As Formats.EncoderInfo
    Private batchMask As String

    ' 1, 2 or 4 threads or one per core, kept in My.Settings as LoadSettingsToMenu reads it.
    Private Sub OnThreadsClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnProcessThreadsNList.Click, btnProcessThreads2.Click, btnProcessThreads4.Click, btnProcessThreadsNMax.Click
        AppState.ViewMode = Array.IndexOf(New Object() {btnProcessThreadsNList, btnProcessThreads2, btnProcessThreads4, btnProcessThreadsNMax}, sender) + 1
        btnProcessThreadsNList.Checked = sender Is btnProcessThreadsNList
        btnProcessThreads2.Checked = sender Is btnProcessThreads2
        btnProcessThreads4.Checked = sender Is btnProcessThreads4
        btnProcessThreadsNMax.Checked = sender Is btnProcessThreadsNMax
        My.Settings.ProcThreads = AppState.ViewMode
        My.Settings.Save()
    End Sub

    ' Starts the chosen number of worker threads, named by their number, on the files from the first one.
    Private Sub StartWorkers(ByVal work As Threading.ThreadStart)
        activeThreads = If(AppState.ViewMode < 2, 1, If(AppState.ViewMode = 2, 2, If(AppState.ViewMode = 3, 4, Environment.ProcessorCount)))
        nextIndex = -1
        threadIndices = New Integer(activeThreads - 1) {}
        workerThreads = New Threading.Thread(activeThreads - 1) {}
        For i As Integer = 0 To activeThreads - 1
            workerThreads(i) = New Threading.Thread(work) With {.Name = CStr(i), .IsBackground = True}
        Next
        For Each worker As Threading.Thread In workerThreads
            worker.Start()
        Next
    End Sub

    ' Start, or Stop while a run goes on.
    Private Sub OnProcessClick(ByVal sender As Object, ByVal e As EventArgs) Handles SuperTabItem4.Click
        If isDirty Then
            ToggleThreadAffinity()
            Return
        End If
        If fileListView.Items.Count = 0 OrElse Not IO.Directory.Exists(PreviewView.FolderPath) Then
            ShowStatus("Add files and choose an existing output folder first.")
            Return
        End If
        batchFolder = PreviewView.FolderPath
        batchEncoder = If(OutputEncoderComboBox.SelectedIndex > 0, AppState.Encoders(selectedIndexes(OutputEncoderComboBox.SelectedIndex)), Nothing)
        batchMask = If(nameNewCheck.Checked, uteNameNew.Text, Nothing)
        totalFiles = fileListView.Items.Count
        isDirty = True
        isStopping = False
        minThreads = 0
        lastRefresh = Now
        logTableModel.Rows.Clear()
        rtiFile.Enabled = False
        rtiHome.Enabled = False
        RibbonTab.Enabled = False
        GalleryRibbonBar.Enabled = False
        HelpRibbonBar.Enabled = False
        StartWorkers(AddressOf ProcessBatch)
    End Sub

    ' A worker of the run: takes the next file until none is left or the run stops; a failed file stops the run
    ' unless "continue on error" is on. The last worker out reports the end.
    Private Sub ProcessBatch()
        Dim index As Integer = Threading.Interlocked.Increment(nextIndex)
        Do While index < totalFiles AndAlso Not isStopping
            If Not ProcessBatchFile(index, AppState.Files(GetItemIndex(index))) AndAlso Not AppState.ShowFileNames Then ToggleThreadAffinity()
            Invoke(New MethodInvoker(Sub() If Not isStopping Then UpdateProgress()))
            index = Threading.Interlocked.Increment(nextIndex)
        Loop
        If Threading.Interlocked.Decrement(activeThreads) = 0 AndAlso Not isStopping Then Invoke(New MethodInvoker(AddressOf ReportFinished))
    End Sub

    ' One file: its row in the log table; decoded, through the sequence, written with the chosen encoder (or the one
    ' of its own format) under its original or new name into the output folder, with the original's properties.
    Private Function ProcessBatchFile(ByVal index As Integer, ByVal file As IO.FileInfo) As Boolean
        Dim row As New XPTable.Models.Row()
        For Each text As String In New String() {CStr(index + 1), file.Name, "", "", ""}
            row.Cells.Add(New XPTable.Models.Cell(text))
        Next
        row.Cells(2).Data = 0
        Invoke(New MethodInvoker(Sub() logTableModel.Rows.Add(row)))
        Try
            Dim original As Image = CodecRegistry.GetDecoder(file.Extension).Decoder.Decode(file.FullName)
            If original Is Nothing Then Throw New IO.InvalidDataException("Cannot decode " & file.Name)
            Dim work As Image = RunActionSequence(actionSequence, 0, CType(original.Clone(), Image), AppState.ConfirmDelete, AddressOf IgnoreStepProgress)
            Formats.DefaultDecoder.CopyProperties(original, work)
            original.Dispose()
            Dim encoder As Formats.EncoderInfo = If(batchEncoder, CodecRegistry.GetEncoder(file.Extension))
            Dim name As String = If(batchMask Is Nothing, IO.Path.GetFileNameWithoutExtension(file.Name), _renamer.NewName(batchMask, index + 1))
            Dim target As String = IO.Path.Combine(batchFolder, name & encoder.DefaultExtension)
            encoder.Encoder.Encode(target, CodecHelper.CreateEncoderOptions(encoder.Encoder, work))
            work.Dispose()
            Threading.Interlocked.Increment(minThreads)
            row.Cells(2).Data = 100
            row.Cells(3).Text = "Done"
            row.Cells(4).Text = target
            Return True
        Catch ex As Exception
            row.Cells(3).Text = ex.Message
            Return False
        End Try
    End Function

    ' The gallery button: the gallery's settings from its controls, then the export workers (ProcessImages); the last
    ' one writes the pages and shows them (FinishProcessing).
    Private Sub OnGalleryClick(ByVal sender As Object, ByVal e As EventArgs) Handles sp1.Click
        ReadGallerySettings()
        SetBusyState()
        sortKeys.Clear()
        savedCount = 0
        startedCount = 0
        lastScan = Now
        StartWorkers(AddressOf ProcessImages)
    End Sub

    Private Sub ReadGallerySettings()
        With currentSettings
            .Title = tgTitle.Text
            .StyleIndex = cbgStyle.SelectedIndex
            .moi_cot_bang_bao_nhieu_dong = gRows.Value
            .moi_trang_bang_bao_nhieu_cot = gCols.Value
            .Quality = tbWidth.Value
            .Opacity = tbHeight.Value
            .Layout = CType(cbgtbType.SelectedIndex, AppState.LayoutKind)
            .ShowStatusBar = SaveFormatComboBox.SelectedIndex < 1
            .Columns = selectedIndexes(Math.Max(SaveFormatComboBox.SelectedIndex, 0))
            .ExportFolder = fbGallery.FolderPath
            .ShowLabels = cbtbTitles.Checked
            .SeparateItemFiles = cbgPageForImage.Checked
            .IncludeExtraAttribute = cbtbOpenLinks.Checked
        End With
    End Sub

End Class
End Namespace
