Imports System.Reflection
Imports MideBex
Imports Search = MideBex.FileOptions

' The file list. Files join it as the open dialog's OK adds them: RegisterFile each, then AddFilesToList.
<Collection("app")>
Public Class FileListTests
    Implements IDisposable

    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' Non-public instance members, used both to read form fields and to call a control's protected
    ''' On methods.
    ''' </summary>
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' A folder for each test instance, so each test only sees images it made itself.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "filelist-" & Guid.NewGuid().ToString("N"))

    Public Sub New(app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(Folder)
    End Sub

    ''' <summary>
    ''' xUnit disposes the class after each test. Emptying the list first means every test starts
    ''' with no files in the shared window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() App.CallForm("ClearAll"))
        Directory.Delete(Folder, True)
    End Sub

    Private ReadOnly Property F As MainForm
        Get
            Return App.Form
        End Get
    End Property

    Private Function Run(Of T)(work As Func(Of T)) As T
        Return App.Run(work)
    End Function

    Private Sub Run(work As Action)
        App.Run(work)
    End Sub

    ''' <summary>
    ''' Unlike the field helper in BatchTests, this one returns the field's value read from the
    ''' window.
    ''' </summary>
    Private Function FormField(name As String) As Object
        Return GetType(MainForm).GetField(name, Flags).GetValue(F)
    End Function

    ''' <summary>
    ''' Calls a control's protected OnKeyDown or OnItemMouseHover as input would, so its handlers
    ''' run. Because the search is not limited to declared members, methods inherited from Control
    ''' are found.
    ''' </summary>
    Private Shared Sub RaiseOn(target As Control, handler As String, e As EventArgs)
        target.GetType().GetMethod(handler, Flags).Invoke(target, {e})
    End Sub

    Private Function MakeImage(name As String, width As Integer, height As Integer) As String
        Dim file As String = Path.Combine(Folder, name)
        ' Creates any subfolders in the name, so names such as "sub/b.png" work.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using picture As New Bitmap(width, height)
            picture.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    Private Sub AddToList(ParamArray files() As String)
        Run(Sub()
                Dim added As New Dictionary(Of Integer, FileInfo)
                For Each file As String In files
                    Dim id As Integer = CInt(App.CallForm("RegisterFile", New FileInfo(file), ""))
                    ' A path that is already listed is expected to give -1 and is left out. This
                    ' keeps the list at two when a file is added again.
                    If id > -1 Then added.Add(id, New FileInfo(file))
                Next
                App.CallForm("AddFilesToList", added)
            End Sub)
    End Sub

    Private Function Listed() As List(Of String)
        ' Subitem 1 holds the full path, which is what the tests compare with MakeImage's paths.
        Return Run(Function() F.fileListView.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text).ToList())
    End Function

    Private Function Selected() As Integer()
        Return Run(Function() F.fileListView.SelectedIndices.Cast(Of Integer)().ToArray())
    End Function

    ''' <summary>
    ''' Gives up after 100 tries, 100 ms apart, which is about ten seconds.
    ''' </summary>
    Private Sub WaitUntil(done As Func(Of Boolean))
        For tries As Integer = 1 To 100
            If Run(done) Then Return
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException()
    End Sub

    <Fact>
    Public Sub AddFiles_ListShowsThemWithCountAndCommands()
        ' a is added a second time to check that no duplicate entry or count appears.
        Dim a = MakeImage("a.png", 40, 30), b = MakeImage("b.png", 30, 40)
        AddToList(a, b)
        AddToList(a)
        Assert.Equal({a, b}, Listed())
        Assert.Equal("2 files", Run(Function() F.filesCountLabel.Text))
        Assert.True(Run(Function() F.btnExport.Enabled AndAlso F.ClearListButton.Enabled AndAlso F.ItemsButton.Enabled))
    End Sub

    <Fact>
    Public Sub Scan_AddsMatchingFilesFromSubfolders_AndScanButtonCancels()
        Dim a = MakeImage("a.png", 20, 20), b = MakeImage("sub/b.png", 20, 20)
        MakeImage("c.jpg", 20, 20)
        ' FileType takes patterns separated by semicolons, which leaves out c.jpg. Subfolders
        ' brings in sub/b.png.
        Dim options As New Search With {.Folder = Folder, .Subfolders = True, .FileType = "*.png;*.gif"}
        Scan(options, False)
        ' Sorted, because the scan's order across folders is not fixed.
        Assert.Equal({a, b}, Listed().OrderBy(Function(file) file))
        Run(Sub() App.CallForm("ClearAll"))
        For index As Integer = 1 To 40
            ' Forty large images together with the width check below make the scan slow enough for
            ' the cancel click to land before it ends.
            MakeImage("sub/" & index & ".png", 1000, 1000)
        Next
        options.Width = True
        Scan(options, True)
        ' The assertion only requires that the cancelled scan did not add all 40 files.
        Assert.InRange(Listed().Count, 0, 20)
    End Sub

    ' StartScan stops at CollectFileOptions (hidden member name): the worker starts as StartScan starts it.
    Private Sub Scan(options As Search, cancel As Boolean)
        Run(Sub()
                ' Emptied so files from an earlier scan in the same test are not carried into this
                ' one.
                CType(FormField("addedFiles"), List(Of FileInfo)).Clear()
                F.FileScanner.WorkerReportsProgress = True
                F.FileScanner.WorkerSupportsCancellation = True
                F.FileScanner.RunWorkerAsync(options)
                ' A click on btnScan while the worker is busy is what cancels the scan.
                If cancel Then AppFixture.Click(F.btnScan)
            End Sub)
        ' The wait runs off the window's thread and reads IsBusy through Run, so the worker's
        ' progress and completion can still reach the window.
        WaitUntil(Function() Not F.FileScanner.IsBusy)
    End Sub

    ' The regex builder opens from the search's name box with its pattern; Cancel keeps the box's text, OK hands back the
    ' pattern of two choices (starts with, numbers only), which the scan matches each file's name with.
    <Fact>
    Public Sub NameRegexBuilder_PatternFiltersTheScan_CancelKeepsTheBox()
        ' 7a starts with a digit, b7 has its digit later and c has none, so only 7a fits the
        ' pattern the builder makes.
        Dim a = MakeImage("7a.png", 10, 10)
        MakeImage("b7.png", 10, 10)
        MakeImage("c.png", 10, 10)
        Dim opened As String = ""
        Dim build = Sub(ok As Boolean)
                        ' Null means the click that opened the builder threw nothing.
                        Assert.Null(App.ClickAndAnswer(Of CStringProperty)(Sub() AppFixture.Click(F.FileNameRegexButton), Sub(builder)
                                                                                                                              opened = builder.RegExTextBox.Text
                                                                                                                              AppFixture.Click(builder.StartsWithN)
                                                                                                                              AppFixture.Click(builder.NumbersCheck)
                                                                                                                              ' Both choices are ticked before the closing button
                                                                                                                              ' is clicked, so the Cancel pass tests that the
                                                                                                                              ' ticked choices are thrown away.
                                                                                                                              AppFixture.Click(If(ok, builder.OkButton, builder.CancelButton))
                                                                                                                          End Sub))
                    End Sub
        ' "b" is set beforehand so the Cancel pass can show that the builder opened with the box's
        ' current text and left it unchanged.
        Run(Sub() F.FileNameComboBox.Text = "b")
        build(False)
        Assert.Equal({"b", "b"}, {opened, Run(Function() F.FileNameComboBox.Text)})
        build(True)
        Assert.Equal("^[0-9]", Run(Function() F.FileNameComboBox.Text))
        Scan(New Search With {.Folder = Folder, .FileName = Run(Function() F.FileNameComboBox.Text)}, False)
        Assert.Equal({a}, Listed())
        Run(Sub() F.FileNameComboBox.Text = "")
    End Sub

    Private Function M(file As String, options As Search) As Boolean
        ' Tests the match rule alone on one file, with no scan and no worker.
        Return F.MatchesSearch(New FileInfo(file), options)
    End Function

    ' Each filter with its combo's comparer (0 >, 1 >=, 2 =, 3 <=, 4 <).
    <Fact>
    Public Sub ScanFilters_CompareEachCriterionAsItsComboSays()
        ' The dot name is how the hidden file is made. The .txt file holds 5000 zero bytes and is
        ' not an image.
        Dim a = MakeImage("a.png", 300, 200), b = MakeImage("b.png", 100, 50), hidden = MakeImage(".h.png", 10, 10), text = Path.Combine(Folder, "c.txt")
        File.WriteAllBytes(text, New Byte(4999) {})
        File.SetLastWriteTime(b, New Date(2020, 1, 1))
        File.SetAttributes(b, FileAttributes.ReadOnly)
        Assert.False(M(a, New Search With {.FileType = "*.jpg"}))
        ' With the size comparer left unset, the 5000-byte file passes a size value of 4.
        Assert.True(M(text, New Search With {.Size = True, .SizeValue = 4}))
        Assert.True(M(a, New Search With {.Width = True, .WidthValue = 300, .WidthComparer = 1}))
        ' The text file has no width, so with the width check on it is rejected even with comparer
        ' 1 (>=).
        Assert.False(M(text, New Search With {.Width = True, .WidthComparer = 1}))
        Assert.True(M(b, New Search With {.Height = True, .HeightValue = 50, .HeightComparer = 2}))
        Assert.False(M(a, New Search With {.Height = True, .HeightValue = 50, .HeightComparer = 2}))
        ' The resolution a new Bitmap reports, which is the value the saved test images carry. An
        ' equal value passes with 3 (<=) and fails with the comparer left unset.
        Dim dpi As Integer = CInt(New Bitmap(1, 1).HorizontalResolution)
        Assert.True(M(a, New Search With {.Resolution = True, .ResolutionValue = dpi, .ResolutionComparer = 3}))
        Assert.False(M(a, New Search With {.Resolution = True, .ResolutionValue = dpi}))
        Assert.True(M(a, New Search With {.CreatedDate = True, .CreatedDateComparer = 1}))
        ' b's modified date was set to 2020, so it passes comparer 4 (<) while the newly written a
        ' does not.
        Assert.True(M(b, New Search With {.ModifiedDate = True, .ModifiedDateComparer = 4}))
        Assert.False(M(a, New Search With {.ModifiedDate = True, .ModifiedDateComparer = 4}))
        ' The access time is set just before the checks that read it.
        File.SetLastAccessTime(b, New Date(2020, 1, 1))
        Assert.True(M(b, New Search With {.AccessedDate = True, .AccessedDateComparer = 3, .AccessedDateValue = New Date(2020, 1, 1)}))
        Assert.False(M(a, New Search With {.AccessedDate = True, .AccessedDateComparer = 3, .AccessedDateValue = New Date(2020, 1, 1)}))
        Assert.False(M(a, New Search With {.ReadOnlyAttribute = CheckState.Checked}))
        Assert.True(M(hidden, New Search With {.HiddenAttribute = CheckState.Checked}))
        ' b is put back to Normal before Dispose removes the folder.
        File.SetAttributes(b, FileAttributes.Normal)
    End Sub

    <Fact>
    Public Sub ListCommands_InvertRemoveByKeyAndClear()
        Dim a = MakeImage("a.png", 10, 10)
        AddToList(a, MakeImage("b.png", 10, 10), MakeImage("c.png", 10, 10))
        Run(Sub()
                F.fileListView.Items(0).Selected = True
                ' Item 0 is selected and ItemsButton inverts the selection, so items 1 and 2 end
                ' up selected.
                F.ItemsButton.PerformClick()
            End Sub)
        Assert.Equal({1, 2}, Selected())
        ' The Delete key removes the selected b and c, which leaves a alone and the count at one.
        Run(Sub() RaiseOn(F.fileListView, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({a}, Listed())
        Assert.Equal("1 files", Run(Function() F.filesCountLabel.Text))
        Run(Sub() F.ClearListButton.PerformClick())
        Assert.Empty(Listed())
        ' Clearing also empties AppState.Files, not only the view.
        Assert.Empty(AppState.Files)
        Assert.False(Run(Function() F.btnExport.Enabled))
    End Sub

    <Fact>
    Public Sub ListFile_RenameSaveAndLoadSkippingMissingFiles()
        Dim a = MakeImage("a.png", 10, 10), b = MakeImage("b.png", 10, 10), listFile = Path.Combine(Folder, "files.lst")
        AddToList(a, b)
        Run(Sub()
                ' The label editor is a TextBox placed in the panel. Enter commits the new name
                ' and removes the editor, and the next assertion checks that it is gone.
                App.CallForm("BeginLabelEdit", F.fileListView, New LabelEditEventArgs(1))
                Dim editor As TextBox = F.FilesExpandablePanel.Controls.OfType(Of TextBox)().Single()
                editor.Text = "Beach"
                RaiseOn(editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                App.CallForm("SaveListToFile", listFile)
            End Sub)
        Assert.Empty(Run(Function() F.FilesExpandablePanel.Controls.OfType(Of TextBox)()))
        ' Read as UTF-32, the encoding the saver is expected to write.
        Dim saved As String() = File.ReadAllLines(listFile, Text.Encoding.UTF32)
        ' Each saved line starts with its file's path. The renamed second file's line ends with
        ' the new name.
        Assert.True(saved.Length = 2 AndAlso saved(0).StartsWith(a) AndAlso saved(1).StartsWith(b) AndAlso saved(1).EndsWith("Beach"))
        ' The loader splits on its own hidden separator (not the one the saver writes), so the test writes the list with it.
        Dim separator As String = Helpers.X("FB6F1F15")
        ' gone.png does not exist, so loading keeps only b and its name "Sea".
        File.WriteAllLines(listFile, {b & separator & "Sea", Path.Combine(Folder, "gone.png") & separator & "x"}, Text.Encoding.UTF32)
        Run(Sub() App.CallForm("LoadFromFile", listFile))
        Assert.Equal({b}, Listed())
        Assert.Equal("Sea", AppState.NamesById.Values.Single())
    End Sub

    <Fact>
    Public Sub Views_DetailsAndThumbnailsLoadedInBackground_WithTooltip()
        Dim a = MakeImage("a.png", 300, 200)
        AddToList(a, MakeImage("b.png", 40, 30))
        Run(Sub() F.DetailsViewButton.PerformClick())
        Assert.Equal(View.Details, Run(Function() F.fileListView.View))
        Run(Sub() F.ThumbnailsViewButton.PerformClick())
        Assert.True(Run(Function() F.fileListView.View = View.Tile AndAlso F.fileListView.OwnerDraw))
        ' A dictionary of loaded entries keyed by path, which the background loader fills.
        Dim cache = CType(FormField("fileCache"), Dictionary(Of String, CachedEntry))
        Run(Sub() F.fileListView.Refresh())
        ' The refresh makes the owner-drawn view draw its items, which starts the background
        ' loading.
        WaitUntil(Function() cache.ContainsKey(a))
        ' Drawn again, a loaded thumbnail stays (it is not queued again).
        Run(Sub() F.fileListView.Refresh())
        ' The pause gives any repeated load time to replace the entry before the sizes are read.
        Threading.Thread.Sleep(300)
        Assert.Equal(New Size(300, 200), Run(Function() cache(a).ImageSize))
        ' The cached image keeps its real size, while the thumbnail is a 100x100 square.
        Assert.Equal(New Size(100, 100), Run(Function() cache(a).Thumbnail.Size))
        ' The image tip shows while the "Image tips" setting is on.
        Dim tipsOff As Boolean = Not Run(Function() F.btnLinkImages.Checked)
        If tipsOff Then Run(Sub() F.btnLinkImages.PerformClick())
        Run(Sub() RaiseOn(F.fileListView, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(F.fileListView.Items.Cast(Of ListViewItem)().First(Function(item) item.SubItems(1).Text = a))))
        ' Tips are stored by path, and the body is expected to name the file's folder.
        Dim tip As String = Run(Function() CType(FormField("tooltipInfos"), Dictionary(Of String, DevComponents.DotNetBar.SuperTooltipInfo))(a).BodyText)
        If tipsOff Then Run(Sub() F.btnLinkImages.PerformClick())
        Assert.Contains("Directory: " & Folder, tip)
        ' A thumbnail padded to a square is filled with the colour it is given.
        Using padded As Image = ImageHelpers.PadImage(New Bitmap(40, 20), 30, 30, Color.Red)
            Assert.Equal(Color.Red.ToArgb(), CType(padded, Bitmap).GetPixel(15, 1).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Sort_ByNameSizeModifiedCreated_BothWays()
        Dim a = MakeImage("a.png", 60, 60), b = MakeImage("b.png", 30, 30), c = MakeImage("c.png", 10, 10)
        ' Under Mono a file's creation time is its last change of metadata: the order the modified dates are set in (b, a, c).
        For Each dated In {Tuple.Create(b, 2032), Tuple.Create(a, 2031), Tuple.Create(c, 2030)}
            File.SetLastWriteTime(dated.Item1, New Date(dated.Item2, 1, 1))
            Threading.Thread.Sleep(20)
        Next
        ' Added out of name order, so each sort below visibly moves the items.
        AddToList(b, c, a)
        Dim sortBy = Function(button As DevComponents.DotNetBar.ButtonItem) As String()
                         Run(Sub() button.PerformClick())
                         Return Listed().Select(Function(file) Path.GetFileNameWithoutExtension(file)).ToArray()
                     End Function
        ' The steps run in order: name ascending, then descending. Size while descending gives a,
        ' b, c, largest first. Modified descending gives b (2032), a, c. Created descending gives
        ' c, a, b. Created ascending gives b, a, c. Size ascending gives c, b, a.
        Assert.Equal({"a", "b", "c"}, sortBy(F.SortNameButton))
        Assert.Equal({"c", "b", "a"}, sortBy(F.btnFileorderDescending))
        Assert.Equal({"a", "b", "c"}, sortBy(F.btnSortBySize))
        Assert.Equal({"b", "a", "c"}, sortBy(F.btnSortBytime))
        Assert.Equal({"c", "a", "b"}, sortBy(F.SortDateButton))
        Assert.Equal({"b", "a", "c"}, sortBy(F.SortAscendingButton))
        Assert.Equal({"c", "b", "a"}, sortBy(F.btnSortBySize))
        Run(Sub() F.SortNoneButton.PerformClick())
        ' Turning sorting off removes the sorter object.
        Assert.Null(Run(Function() F.fileListView.ListViewItemSorter))
    End Sub

    <Fact>
    Public Sub Group_ByFolderAndFormat_AlsoAfterClearAndLaterAdds()
        Dim b = MakeImage("one/b.png", 10, 10), c = MakeImage("two/c.png", 10, 10)
        Dim groups = Function() Run(Function() F.fileListView.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header & "=" & g.Items.Count).ToArray())
        AddToList(MakeImage("a.png", 10, 10), b)
        ' Whatever its name, this button groups the list by folder, one group for each directory.
        Run(Sub() F.btnGroupByDate.PerformClick())
        Assert.Equal({Folder & "=1", Path.GetDirectoryName(b) & "=1"}, groups())
        Run(Sub() F.ClearListButton.PerformClick())
        ' Files added in separate calls after a clear still land in folder groups, so grouping
        ' applies to later adds as well.
        AddToList(b)
        AddToList(c)
        Assert.Equal({Path.GetDirectoryName(b) & "=1", Path.GetDirectoryName(c) & "=1"}, groups())
        Run(Sub() F.btnGroupByType.PerformClick())
        ' Both files are PNG, so grouping by format gives a single group holding two items.
        Assert.Equal(2, Run(Function() F.fileListView.Groups.Cast(Of ListViewGroup)().Single().Items.Count))
        Run(Sub() F.btnGroupByDate.PerformClick())
        Assert.Equal({Path.GetDirectoryName(b) & "=1", Path.GetDirectoryName(c) & "=1"}, groups())
        Run(Sub() F.btnGroupNone.PerformClick())
        Assert.False(Run(Function() F.fileListView.ShowGroups))
        ' The choice is also kept in AppState.FileListSettings.
        Assert.Equal(FileGroupMode.None, AppState.FileListSettings.GroupBy)
    End Sub

    <Fact>
    Public Sub Find_NextAndPreviousReachEveryMatch_NotWithEmptyText()
        ' Three names contain "x", at positions 0, 1 and 3, with y between them at position 2.
        AddToList(MakeImage("x1.png", 10, 10), MakeImage("x2.png", 10, 10), MakeImage("y.png", 10, 10), MakeImage("x3.png", 10, 10))
        Run(Sub() F.txtSearch.TextBox.Text = "")
        Assert.False(Run(Function() F.btnFindNext.Enabled))
        Run(Sub() F.txtSearch.TextBox.Text = "x")
        Assert.True(Run(Function() F.btnFindNext.Enabled))
        Dim find = Function(command As Action) As Integer()
                       Run(command)
                       Return Selected()
                   End Function
        ' The steps in order: Find Next gives 0 and then 1. btnFilter starts again at 0. Enter in
        ' the box acts as Find Next and gives 1. Find Next then skips y to reach 3, and wraps back
        ' to 0.
        Assert.Equal({0}, find(Sub() F.btnFindNext.PerformClick()))
        Assert.Equal({1}, find(Sub() F.btnFindNext.PerformClick()))
        Assert.Equal({0}, find(Sub() F.btnFilter.PerformClick()))
        Assert.Equal({1}, find(Sub() RaiseOn(F.txtSearch.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))))
        Assert.Equal({3}, find(Sub() F.btnFindNext.PerformClick()))
        Assert.Equal({0}, find(Sub() F.btnFindNext.PerformClick()))
        ' The box is emptied so the shared window holds no search text for later tests.
        Run(Sub() F.txtSearch.TextBox.Text = "")
    End Sub

    <Fact>
    Public Sub SelectedFiles_CopyToClipboard()
        Dim a = MakeImage("a.png", 10, 10), b = MakeImage("b.png", 10, 10)
        AddToList(a, b)
        Run(Sub()
                F.fileListView.Items(1).Selected = True
                F.CopyToClipboardButton.PerformClick()
            End Sub)
        ' Only the selected item's path is put on the clipboard's file drop list.
        Assert.Equal({b}, Run(Function() Clipboard.GetFileDropList().Cast(Of String)().ToArray()))
    End Sub

End Class
