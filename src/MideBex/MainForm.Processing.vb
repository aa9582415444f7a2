#Region " Imports "

Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging
Imports XPTable.Models
Imports XPTable.Editors
Imports Actions
Imports DevComponents.DotNetBar
Imports System.Threading


#End Region

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

#Region "Declarations"

    Private formReady As Boolean

    Private programSettings As AppSettings

    Private WithoutTransparency As System.Drawing.Image
    Private WithTransparency As System.Drawing.Image

    Dim FilenamePlaceHoldersRegex As Regex
    Dim SnapCount As Integer

    Dim FilesToAdd As List(Of FileInfo)
    Dim SFolder As FileGroupMode

    Private uIDsToAdd As List(Of String)

    Dim bHideColorAnimation As Boolean

    Private CachedEntries As Dictionary(Of String, CachedEntry)

    Private PEpenFCustomNew As Pen
    Private PEpenFCustomExisting As Pen
    Private PEpenBNew As Pen
    Private PEpenBExisting As Pen

    Private tmsScrollViewAmount As Integer
    Private configfile As String
    Private cMousePos As Point

    Private startedCount As Integer
    Private savedCount As Integer
    Private activeThreads As Integer
    Private currentSettings As AppState.ViewSettings
    ''' <summary>
    ''' Indexed by the worker thread's Name parsed as an integer, so every worker must be named with
    ''' a number inside the array's bounds; each slot holds the row that thread claimed last.
    ''' </summary>
    Private threadIndices As Integer()
    Private pendingCount As Integer
    Private stopRequested As Boolean


#End Region

#Region "Handlers"

    ''' <summary>
    ''' Puts the newest line, stamped with the current time, on top of the box. Once the text passes
    ''' 30000 characters the box is cleared first, so its size stays bounded and older lines are
    ''' dropped all at once rather than trimmed.
    ''' </summary>
    Private Sub AppendGalleryLog(ByVal line As String)

        If TitleTextBox.Text.Length > 30000 Then TitleTextBox.Text = ""
        TitleTextBox.Text = Now & " Line added: " & line & vbCrLf & TitleTextBox.Text

    End Sub

    Private Sub ShowNotice()

        StartupModule.ShowMessage("Purity", "No templates file", Helpers.StringLookup.UnpackString("", 1977090078))

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Workers call this, so it re-enters itself on the UI thread through Invoke. The percentage is
    ''' a floating division rounded by CInt; for example nextIndex 5 of 20 files gives 25. The clamp
    ''' keeps the bar between 0 and 100, because nextIndex keeps rising past the last row while the
    ''' final claims are made.
    ''' </summary>
    Private Sub UpdateProgress()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf UpdateProgress))
        Else

            Dim percent As Integer = CInt((nextIndex / AppState.FileIds.Count) * 100)

            If percent < 0 Then
                percent = 0
            ElseIf percent > 100 Then
                percent = 100
            End If

            StatusProgressBar.Value = percent

        End If
    End Sub

    ''' <summary>
    ''' Maps a list row to the file id kept in that item's Tag, reading the list on the UI thread.
    ''' Returns -1 for a row past the end of the list.
    ''' </summary>
    Private Function GetItemIndex(ByVal RowIndex As Integer) As Integer

        If Me.InvokeRequired Then Return CInt(Me.Invoke(New ItemIndexHandler(AddressOf GetItemIndex), RowIndex))

        If RowIndex > fileListView.Items.Count - 1 Then Return -1

        Return CInt(fileListView.Items(RowIndex).Tag)

    End Function

    ''' <summary>
    ''' Worker loop run by each processing thread. Threads share nextIndex and each claims the next
    ''' row until none are left. For each file it decodes the source, applies the action sequence,
    ''' copies metadata, then writes the main image and a thumbnail. It also records a SortKey for
    ''' each file that saves. The labels form the loop: OutputFileError is the cleanup step after
    ''' both success and failure, and Done runs once per thread.
    ''' </summary>
    Private Sub ProcessImages()

        Dim SaveFilename As String = Nothing
        Dim Encoder As Formats.EncoderInfo = Nothing
        Dim BitmapOriginal As System.Drawing.Image = Nothing
        Dim Saved As Boolean = False
        Dim ThumbEncoder As Formats.EncoderInfo = Nothing
        Dim ThumbFilename As String = Nothing
        Dim workImage As System.Drawing.Image = Nothing
        Dim Result As AppState.SortKey

    NextFile:

        If nextIndex > AppState.FileIds.Count - 1 Then GoTo Done

        System.Threading.Thread.BeginThreadAffinity()
        ' Interlocked.Increment returns the value after incrementing, so every thread gets a
        ' distinct row even when several pass the check above together.
        Dim index As Integer = System.Threading.Interlocked.Increment(nextIndex)
        startedCount += 1
        System.Threading.Thread.EndThreadAffinity()

        threadIndices(CInt(System.Threading.Thread.CurrentThread.Name)) = index

        ' Checked again because other threads may have moved nextIndex past the end between the
        ' first check and this claim.
        If index > AppState.FileIds.Count - 1 Then GoTo Done

        Dim fileId As Integer = GetItemIndex(index)

        Dim iFileInfo As FileInfo = AppState.Files(fileId)

        Dim NameBase As String = Helpers.StringLookup.UnpackString("", 1635879693) & CStr(index)
        Dim ThumbNameBase As String = Helpers.StringLookup.UnpackString("", 1834555716) & CStr(index)

        ' With ShowStatusBar set, the output keeps each source file's own format, picked by its
        ' extension. Otherwise every file uses the one encoder selected by Columns.
        If currentSettings.ShowStatusBar Then
            Encoder = CodecRegistry.GetEncoder(iFileInfo.Extension)
        Else
            Encoder = AppState.Encoders(currentSettings.Columns)
        End If

        ' When Layout matches none of these cases, ThumbEncoder keeps the value it had for the
        ' previous file on this thread, or Nothing for the first.
        Select Case currentSettings.Layout

            Case AppState.LayoutKind.Original
                ThumbEncoder = CodecRegistry.GetEncoder(Helpers.StringLookup.UnpackString("", 1524098047))

            Case AppState.LayoutKind.Convert
                ThumbEncoder = CodecRegistry.GetEncoder(Helpers.StringLookup.UnpackString("", 1152172560))

            Case AppState.LayoutKind.Png
                ThumbEncoder = CodecRegistry.GetEncoder("PNG")

        End Select

        ' Output names come from the export folder, a fixed prefix, the row index and the
        ' encoder's default extension. They depend on the file's position in the list, not on its
        ' source name.
        SaveFilename = currentSettings.ExportFolder & Helpers.StringLookup.UnpackString("", 791774984) & NameBase & Encoder.DefaultExtension
        ThumbFilename = currentSettings.ExportFolder & Helpers.StringLookup.UnpackString("", 1272386100) & ThumbNameBase & ThumbEncoder.DefaultExtension

        ' Stale outputs are removed first; if either delete fails the whole file is skipped rather
        ' than overwritten.
        If File.Exists(SaveFilename) Then

            Try

                File.Delete(SaveFilename)

            Catch

                GoTo OutputFileError

            End Try

        End If

        If File.Exists(ThumbFilename) Then

            Try

                File.Delete(ThumbFilename)

            Catch

                GoTo OutputFileError

            End Try

        End If

        Result.PrimaryKey = iFileInfo.FullName
        Result.SecondaryKey = SaveFilename
        Result.TertiaryKey = ThumbFilename
        Result.Label = AppState.NamesById(fileId)
        Result.Rank = index

        UpdateProgress()

        Try
            ' The decoded original is kept untouched so its property items can be copied later.
            ' All actions work on a clone converted to 32bpp.
            BitmapOriginal = CodecRegistry.GetDecoder(iFileInfo.Extension).Decoder.Decode(iFileInfo.FullName)
            workImage = CType(BitmapOriginal.Clone, System.Drawing.Image)
            ImageHelpers.ConvertTo32bpp(workImage)
        Catch
            GoTo OutputFileError
        End Try

        For i2 As Integer = 0 To (actionSequence.Count - 1)

            ' ConfirmDelete (the "not in use" toggle) makes disabled actions run too.
            If AppState.ConfirmDelete OrElse actionSequence.Item(i2).InUse Then

                Try

                    workImage = actionSequence.Item(i2).Action.Apply(workImage).Image

                    ' Only a result that is neither 32bppArgb nor 24bppRgb is converted back to
                    ' 32bpp; 24bpp output is passed on as it is.
                    If workImage.PixelFormat <> PixelFormat.Format32bppArgb Then

                        If workImage.PixelFormat <> PixelFormat.Format24bppRgb Then

                            ImageHelpers.ConvertTo32bpp(workImage)

                        End If

                    End If

                Catch

                    ' With continue-on-error set, a failing action is skipped and the rest still
                    ' run. Otherwise the whole file is abandoned.
                    If AppState.ShowFileNames Then Continue For

                    GoTo OutputFileError

                End Try

            End If

        Next

        CodecHelper.NormalizeImage(workImage)

        ' Metadata copying is best-effort: the first failing property item ends the copy silently.
        Try
            For Each item As PropertyItem In BitmapOriginal.PropertyItems
                workImage.SetPropertyItem(item)
            Next
        Catch
        End Try

        BitmapOriginal.Dispose()

        BitmapOriginal = Nothing

        GC.WaitForPendingFinalizers()

        Saved = False

        ' The thumbnail is built from the finished image with the Quality and Opacity settings.
        ' The Finally block disposes it whether or not encoding succeeds.
        Dim newimage As System.Drawing.Image = CodecHelper.CreateThumbnail(workImage, currentSettings.Quality, currentSettings.Opacity)

        Try

            Saved = Encoder.Encoder.Encode(SaveFilename, CodecHelper.CreateEncoderOptions(Encoder.Encoder, workImage))
            ' Saved is True only if both encoders report success; the thumbnail is written even
            ' when the main encode returned False.
            Saved = ThumbEncoder.Encoder.Encode(ThumbFilename, CodecHelper.CreateEncoderOptions(ThumbEncoder.Encoder, newimage)) And Saved

        Catch

            GoTo OutputFileError

        Finally

            newimage.Dispose()

        End Try

        If Saved Then

            System.Threading.Thread.BeginThreadAffinity()
            System.Threading.Interlocked.Increment(savedCount)
            ' sortKeys is shared by every worker, so additions are serialized with SyncLock.
            SyncLock sortKeys : sortKeys.Add(Result) : End SyncLock
            System.Threading.Thread.EndThreadAffinity()

        End If

    ' Reached after a successful save as well as on failure; both images are released before the
    ' next row is claimed.
    OutputFileError:

        If BitmapOriginal IsNot Nothing Then BitmapOriginal.Dispose()
        BitmapOriginal = Nothing

        If workImage IsNot Nothing Then workImage.Dispose()
        workImage = Nothing

        GoTo NextFile

    Done:

        System.Threading.Thread.BeginThreadAffinity()
        ' Decrement returns the new count, so exactly one thread sees zero and runs the completion
        ' step.
        Dim running As Integer = System.Threading.Interlocked.Decrement(activeThreads)
        System.Threading.Thread.EndThreadAffinity()

        If running = 0 Then FinishProcessing()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It writes the export files, clears the changes flag and re-enables
    ''' the UI. It then points the preview browser at the export folder and logs the saved count
    ''' with the time since lastScan.
    ''' </summary>
    Private Sub FinishProcessing()

        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf FinishProcessing))
        Else

            WriteExportFiles()

            hasChanges = False

            SetIdleState()

            PreviewBrowser.Navigate(Helpers.StringLookup.UnpackString("", 1138727823) + currentSettings.ExportFolder + Helpers.StringLookup.UnpackString("", 1280301761))

            AppendGalleryLog("Files  Complete: " + savedCount.ToString + " With taking, " + (Now - lastScan).ToString)

            StatusLabel.Text = "Procesing Complete."

        End If

    End Sub

#End Region

End Class
End Namespace
