Imports System.IO
Imports Formats
Imports Actions
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms.ListView
Imports DevComponents.DotNetBar
Imports Helpers
Imports System.Runtime.InteropServices

Namespace MideBex
Partial Public Class MainForm
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    ''' <summary>
    ''' Runs the slideshow and the end-of-run reporting of the main form. InitializeSlideshow builds
    ''' the preview window and the transition control once. StartSlideShow positions slideIndex and
    ''' enables a timer; its ticks and StepSelection both go through ShowImageAt, which decodes a
    ''' file, starts a random transition and refuses further calls until the transition's Completed
    ''' event sets isSlideReady again. OnRibbonTabChanged swaps the visible page, tips section and
    ''' toolbar controls for each ribbon tab and redirects away from disabled tabs. ReportCompletion
    ''' and ReportFinished re-enable the ribbon after a run, and AppendLog prepends time-stamped
    ''' lines to the log box.
    ''' </summary>
    Private Sub InitializeSlideshow()

        progressInfo = New PreviewForm()
        With progressInfo
        End With

        ' The transition control starts from a blank 300×300 bitmap and draws into the preview
        ' form. In this code its Completed event is the only place that sets isSlideReady back to
        ' True, so the handler must be attached before any ShowImageAt call.
        processor = New ImageTransitionControl(New System.Drawing.Bitmap(300, 300), progressInfo, String.Intern("Открыть в новом окне"), 20)
        AddHandler processor.Completed, AddressOf OnThumbnailLoaded

        ' Once enabled, the timer ticks every 3000 ms. ChangeTimerInterval later keeps the
        ' interval above 500 ms and no higher than 30000 ms.
        With refreshTimer
            .Interval = 3000
            .Enabled = False
            AddHandler .Tick, AddressOf OnSlideTick
        End With
        ' Marks the slideshow parts as built so StartSlideShow does not run this again. Running it
        ' twice would attach a second Tick handler to the same timer.
        isSingleView = True
    End Sub

    ''' <summary>
    ''' Raised when a transition finishes. Setting isSlideReady lets the next ShowImageAt call
    ''' proceed.
    ''' </summary>
    Private Sub OnThumbnailLoaded(ByVal sender As System.Object, ByVal e As System.EventArgs)
        isSlideReady = True
        progressInfo.ShowImage()
    End Sub

    ''' <summary>
    ''' Shows the list item at a 0-based index and returns False, doing nothing, while an earlier
    ''' transition is still running. The index must be valid for fileListView, and the item's Tag
    ''' holds the key into AppState.Files and AppState.NamesById.
    ''' </summary>
    Private Function ShowImageAt(ByVal index As Integer) As Boolean

        Dim effect As Integer
        Dim randomizer As Random
        Dim fileId As Integer
        Dim fileInfo As FileInfo

        If Not isSlideReady Then Return False

        ' Cleared before the work starts, so overlapping timer ticks or manual steps are refused
        ' until OnThumbnailLoaded runs.
        isSlideReady = False

        fileId = CInt(fileListView.Items(index).Tag)
        fileInfo = AppState.Files(fileId)
        Dim bmp As Image = CodecRegistry.GetDecoder(fileInfo.Extension).Decoder.Decode(fileInfo.FullName)

        ' A decoder that returns Nothing makes the preview show the noimage resource, with
        ' PixelFormat.Undefined and the last flag set to True. The position passed is 1-based, so
        ' index 4 of 10 items is reported as 5 of 10.
        If bmp Is Nothing Then
            processor.Image = My.Resources.noimage
            progressInfo.UpdateImage((index + 1), fileListView.Items.Count, fileInfo, AppState.NamesById(fileId), PixelFormat.Undefined, True)
        Else
            processor.Image = bmp
            progressInfo.UpdateImage((index + 1), fileListView.Items.Count, fileInfo, AppState.NamesById(fileId), bmp.PixelFormat, False)
        End If

        randomizer = New Random
        ' Next(1, 56) yields 1 to 55, so effect ranges from 0 to 54 before it is cast to a
        ' TipoEfecto value.
        effect = randomizer.Next(1, 56) - 1

        ' The selected indexes are copied first because deselecting items while enumerating
        ' SelectedItems would change the collection being enumerated.
        Dim selected As New List(Of Integer)

        For Each subitem As ListViewItem In fileListView.SelectedItems
            selected.Add(subitem.Index)
        Next

        For Each Item As Integer In selected
            fileListView.Items(Item).Selected = False
        Next

        ' Leaves only the shown item selected and scrolls it into view.
        fileListView.Items(index).Selected = True
        fileListView.EnsureVisible(index)

        processor.Start(CType(effect, ImageTransitionControl.TipoEfecto))

        Return True

    End Function

    ''' <summary>
    ''' Moves slideIndex forward by one, wrapping from the last item to 0. If the show is refused
    ''' because a transition is still running, the index steps back so the same slide is tried on
    ''' the next tick. With 5 items, slideIndex 4 wraps to 0, a refusal makes it -1, and the final
    ''' check sets it to 4 again.
    ''' </summary>
    Private Sub OnSlideTick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        refreshInterval = refreshInterval + 1

        If slideIndex >= (fileListView.Items.Count - 1) Then
            slideIndex = 0
        Else
            slideIndex = slideIndex + 1
        End If

        If Not ShowImageAt(slideIndex) Then
            slideIndex = slideIndex - 1
        End If

        If slideIndex < 0 Then slideIndex = fileListView.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Moves ItemCount items forward or back from slideIndex. Running past either end jumps to the
    ''' other end instead of wrapping by the remainder: with 10 items, 8 + 5 = 13 becomes 0, and 2 -
    ''' 5 becomes 9.
    ''' </summary>
    Friend Sub StepSelection(ByVal Forward As Boolean, ByVal ItemCount As Integer, ByVal loopItems As Boolean)
        Dim i As Integer = slideIndex

        If Forward Then
            i = i + ItemCount
            If i > (fileListView.Items.Count - 1) Then i = 0
        Else
            i = i - ItemCount
            If i < 0 Then i = fileListView.Items.Count - 1
        End If

        ' With loopItems False, only the stored position changes and nothing is shown.
        If Not loopItems Then
            slideIndex = i
            Exit Sub
        End If

        ' Manual stepping stops the automatic timer and takes the preview out of slideshow mode.
        ' slideIndex moves only if the image was actually shown.
        refreshTimer.Enabled = False

        progressInfo.SlideshowActive = False

        If ShowImageAt(i) Then
            slideIndex = i
        End If

    End Sub

    ''' <summary>
    ''' Lowering the interval never leaves it at or below 500 ms, so 1000 - 500 = 500 becomes 600.
    ''' Raising it is capped at 30000 ms, so 29000 + 2000 gives 30000.
    ''' </summary>
    Friend Sub ChangeTimerInterval(ByVal subtract As Boolean, ByVal num As Integer)
        Dim tmp As Integer = refreshTimer.Interval

        If subtract Then
            tmp = tmp - num
            If tmp <= 500 Then tmp = 600
        Else
            tmp = tmp + num
            If tmp >= 30000 Then
                tmp = 30000
            End If
        End If

        refreshTimer.Interval = tmp

    End Sub

    ''' <summary>
    ''' Needs at least two entries in AppState.Files. Going forward, the show starts at the first
    ''' selected item (or 0 if none is selected) and opens the preview window owned by this form.
    ''' Going backward, it starts one past the first selected item, wrapping to 0; this path reads
    ''' SelectedItems(0), so an item must be selected.
    ''' </summary>
    Friend Sub StartSlideShow(Optional ByVal Forward As Boolean = True)

        If AppState.Files.Count <= 1 Then Exit Sub

        ' Builds the preview and transition control on first use only, because InitializeSlideshow
        ' sets isSingleView.
        If Not isSingleView Then InitializeSlideshow()

        isSplitPreview = True

        Dim Current As Integer

        If Forward Then
            progressInfo.SlideshowActive = True
            progressInfo.Show(Me)

            If fileListView.SelectedItems.Count = 0 Then
                Current = 0
            Else
                Current = fileListView.SelectedItems(0).Index
            End If
        Else
            Current = fileListView.SelectedItems(0).Index + 1
            If Current > (fileListView.Items.Count - 1) Then Current = 0
        End If

        slideIndex = Current
        ShowImageAt(Current)
        ' The first image is shown at once; later images come from timer ticks.
        refreshTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' With FormClose False the show only pauses: the timer stops but the preview window stays
    ''' open.
    ''' </summary>
    Friend Sub StopSlideshow(Optional ByVal FormClose As Boolean = True)
        refreshTimer.Enabled = False
        If FormClose Then
            progressInfo.Hide()
            isSplitPreview = False
        End If
    End Sub

    Private Sub OnStartClick(ByVal Sender As Object, ByVal e As EventArgs) Handles miSlideshow.Click
        StartSlideShow(True)
    End Sub

    ''' <summary>
    ''' Each branch bolds only the chosen tab, switches MainTabControl to the matching page and
    ''' loads the matching tips section, from 0 for the File tab to 3 for the last tab. The zoom
    ''' slider is visible only on the File tab, and bSelect on every other tab.
    ''' </summary>
    Private Sub OnRibbonTabChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RibbonBar2.SelectedRibbonTabChanged

        ' isBackground is set while this handler changes the selected tab itself, so the event
        ' raised by that change is ignored here.
        If isBackground Then Exit Sub

        If RibbonBar2.SelectedRibbonTabItem Is rtiFile Then

            rtiHome.FontBold = False
            rtiView.FontBold = False
            rtiFile.FontBold = True
            RibbonTab.FontBold = False

            rtiFile.RecalcSize()

            MainTabControl.SelectedTab = FilesTab
            TipBar.SetTips(StartupModule.Sections(0))

            ZoomSlider.Visible = True
            bSelect.Visible = False

            ' Returning to the File tab during a drag removes the preview mouse hook.
            If isDragging Then DisablePreviewMouseHook()

        ElseIf RibbonBar2.SelectedRibbonTabItem Is rtiHome Then

            rtiHome.FontBold = True
            rtiView.FontBold = False
            rtiFile.FontBold = False
            RibbonTab.FontBold = False

            rtiHome.RecalcSize()
            MainTabControl.SelectedTab = ActionsTab
            TipBar.SetTips(StartupModule.Sections(1))
            ZoomSlider.Visible = False
            bSelect.Visible = True

        ElseIf RibbonBar2.SelectedRibbonTabItem Is rtiView Then

            ' A disabled View tab sends the selection to Home instead. The isBackground bracket
            ' keeps that reselection from running this handler's logic again.
            If Not rtiView.Enabled Then
                isBackground = True
                RibbonBar2.SelectedRibbonTabItem = rtiHome
                isBackground = False
                Exit Sub
            End If

            rtiHome.FontBold = False
            rtiView.FontBold = True
            rtiFile.FontBold = False
            RibbonTab.FontBold = False

            rtiView.RecalcSize()

            EmptyPlaceholder()
            MainTabControl.SelectedTab = PreviewTab

            TipBar.SetTips(StartupModule.Sections(2))

            ZoomSlider.Visible = False
            bSelect.Visible = True

        ElseIf RibbonBar2.SelectedRibbonTabItem Is RibbonTab Then

            ' A disabled last tab falls back to the File tab in the same way.
            If Not RibbonTab.Enabled Then
                isBackground = True
                RibbonBar2.SelectedRibbonTabItem = rtiFile
                isBackground = False
                Exit Sub
            End If

            rtiHome.FontBold = False
            rtiView.FontBold = False
            rtiFile.FontBold = False
            RibbonTab.FontBold = True

            RibbonTab.RecalcSize()

            EmptyPlaceholder()
            MainTabControl.SelectedTab = TabItem

            TipBar.SetTips(StartupModule.Sections(3))

            ZoomSlider.Visible = False
            bSelect.Visible = True

        End If

        fileListView.Refresh()

    End Sub

    Private Sub OnExpandedChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.ExpandedChangeEventArgs) Handles InfoPanel.ExpandedChanged
        SuperTabControlPanel3.Visible = InfoPanel.Expanded
    End Sub

    Private Sub SetInfoText(ByVal Flag As Boolean, Optional ByVal Text As String = "")
        TextBoxX3.Text = Text
        TextBoxX3.Visible = Flag
    End Sub

    ''' <summary>
    ''' Shows the selection in the info panel. No selection clears the title and image, and a single
    ''' selection decodes that file into ImageBox. Two or more selected items leave the panel
    ''' unchanged. The old image is disposed before it is replaced, so its bitmap is released at
    ''' once.
    ''' </summary>
    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Select Case fileListView.SelectedItems.Count
                Case 0
                    InfoPanel.TitleText = String.Intern(StringLookup.UnpackString("", 661747933))
                    If ImageBox.Image IsNot Nothing Then ImageBox.Image.Dispose()
                    ImageBox.Image = Nothing
                Case 1
                    Dim fileInfo As FileInfo = AppState.Files(CInt(fileListView.SelectedItems(0).Tag))
                    InfoPanel.TitleText = fileInfo.Name
                    If ImageBox.Image IsNot Nothing Then ImageBox.Image.Dispose()
                    ImageBox.Image = Nothing
                    ImageBox.Image = CodecRegistry.GetDecoder(fileInfo.Extension).Decoder.Decode(fileInfo.FullName)

            End Select

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Does nothing while settings are being loaded. Combo index 0 is the placeholder item; every
    ''' other index maps through selectedIndexes to the encoder's key in AppState.Encoders, as
    ''' PopulateFormatLists built it.
    ''' </summary>
    Private Sub OnEncoderChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputEncoderComboBox.SelectedIndexChanged
        If _loadingSettings Then Exit Sub

        If OutputEncoderComboBox.SelectedIndex > 0 Then
            Dim selectedEncoder As EncoderInfo = AppState.Encoders(selectedIndexes(OutputEncoderComboBox.SelectedIndex))
            Dim encoder As IEncoder = selectedEncoder.Encoder

            PanelEx3.Controls.Clear()

            ' The encoder's own options page is shown when it has one; otherwise a centred label
            ' takes its place.
            If encoder.HasOptions Then
                With PanelEx3
                    Dim c As Control = encoder.EncoderOptionsPage

                    .Controls.Add(c)
                End With
            Else
                Dim lbl As New Label

                With lbl
                    .ForeColor = Color.FromArgb(21, 66, 139)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Text = String.Intern(StringLookup.UnpackString("", 498418802))
                End With

                PanelEx3.Controls.Add(lbl)
            End If
        Else
            ShowEncoderPlaceholder()
        End If

        ' Each branch leaves one control in the panel, and this line stretches it to fill the
        ' panel.
        PanelEx3.Controls(0).Dock = DockStyle.Fill

    End Sub

    Private Sub ShowEncoderPlaceholder()
        PanelEx3.Controls.Clear()

        Dim lbl As New Label

        With lbl
            .ForeColor = Color.FromArgb(21, 66, 139)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = String.Intern(StringLookup.UnpackString("", 1625300198))
        End With

        PanelEx3.Controls.Add(lbl)
    End Sub


    ''' <summary>
    ''' Can be called from a worker thread. It re-invokes itself on the UI thread and returns, so
    ''' the body below runs only on the UI thread.
    ''' </summary>
    Private Sub ReportCompletion()
        If Me.InvokeRequired Then Me.Invoke(New MethodInvoker(AddressOf ReportCompletion)) : Exit Sub

        isDirty = False

        ResetProgressUi()
        ' The log line carries minThreads and the time since lastRefresh, written as a TimeSpan.
        AppendLog(String.Intern(StringLookup.UnpackString("", 1047853849)) & minThreads & String.Intern(StringLookup.UnpackString("", 422244793)) & (Now() - lastRefresh).ToString)
        statusLabel.Text = String.Intern(StringLookup.UnpackString("", 1305337432))

    End Sub

    Private Sub ResetProgressUi()
        rtiFile.Enabled = True
        rtiHome.Enabled = True
        RibbonTab.Enabled = True
        GalleryRibbonBar.Enabled = True
        HelpRibbonBar.Enabled = True
        SuperTabItem4.Image = My.Resources.processb1_64
        StatusProgressBar.Value = 0
    End Sub

    ''' <summary>
    ''' Ends a run like ReportCompletion, with different texts, but without marshalling, so it must
    ''' be called on the UI thread.
    ''' </summary>
    Private Sub ReportFinished()
        isDirty = False

        ResetProgressUi()
        AppendLog(String.Intern(StringLookup.UnpackString("", 2072647406)) & minThreads & String.Intern(StringLookup.UnpackString("", 1196421479)) & (Now() - lastRefresh).ToString)
        statusLabel.Text = String.Intern(StringLookup.UnpackString("", 145618038))
    End Sub

    ''' <summary>
    ''' The newest entry goes on top. Once the box holds more than 30000 characters, it is emptied
    ''' completely before the new line is added.
    ''' </summary>
    Private Sub AppendLog(ByVal data As String)
        If TextBoxX4.Text.Length > 30000 Then TextBoxX4.Text = ""
        TextBoxX4.Text = (Now() & String.Intern(StringLookup.UnpackString("", 245555393))) & data & Environment.NewLine & TextBoxX4.Text
    End Sub

    ''' <summary>
    ''' Reports completion at most once while isStopping stays True. The first call sets the flag
    ''' and reports; later calls return at the first check.
    ''' </summary>
    Private Sub ToggleThreadAffinity()
        If isStopping Then Exit Sub

        Thread.BeginThreadAffinity()
        If isStopping = False Then
            isStopping = True
        End If

        Thread.EndThreadAffinity()

        If isStopping Then ReportCompletion()

    End Sub

End Class
End Namespace
