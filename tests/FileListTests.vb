Imports System.Reflection
Imports ӟ
Imports Search = MideBex.FileOptions

' Jobs 2 to 6: the file list. Files are added as the open dialog's OK adds them (RegisterFile, then AddFilesToList).
<Collection("app")>
Public Class FileListTests
    Implements IDisposable

    Private ReadOnly App As AppFixture
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "filelist-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Run(Sub() CallForm("ClearAll"))
        Directory.Delete(Folder, True)
    End Sub

    Private Function CallForm(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(MainForm).GetMethod(name, Flags).Invoke(App.Form, args)
    End Function

    Private Function FormField(ByVal name As String) As Object
        Return GetType(MainForm).GetField(name, Flags).GetValue(App.Form)
    End Function

    Private Shared Sub RaiseOn(ByVal target As Control, ByVal handler As String, ByVal e As EventArgs)
        target.GetType().GetMethod(handler, Flags).Invoke(target, {e})
    End Sub

    Private Function MakeImage(ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim file As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using picture As New Bitmap(width, height)
            picture.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    Private Sub AddToList(ByVal ParamArray files() As String)
        App.Run(Sub()
                    Dim added As New Dictionary(Of Integer, FileInfo)
                    For Each file As String In files
                        Dim id As Integer = CInt(CallForm("RegisterFile", New FileInfo(file), ""))
                        If id > -1 Then added.Add(id, New FileInfo(file))
                    Next
                    CallForm("AddFilesToList", added)
                End Sub)
    End Sub

    Private Function Listed() As List(Of String)
        Return App.Run(Function() App.Form.fileListView.Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text).ToList())
    End Function

    Private Function Selected() As List(Of Integer)
        Return App.Run(Function() App.Form.fileListView.SelectedIndices.Cast(Of Integer)().ToList())
    End Function

    Private Sub WaitUntil(ByVal done As Func(Of Boolean))
        For tries As Integer = 1 To 100
            If App.Run(done) Then Return
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException()
    End Sub

    <Fact>
    Public Sub AddFiles_ListShowsThemWithCountAndCommands()
        Dim a As String = MakeImage("a.png", 40, 30), b As String = MakeImage("b.png", 30, 40)
        AddToList(a, b)
        AddToList(a)
        Assert.Equal({a, b}, Listed())
        Assert.Equal("2 files", App.Run(Function() App.Form.filesCountLabel.Text))
        Assert.True(App.Run(Function() App.Form.btnExport.Enabled AndAlso App.Form.ClearListButton.Enabled AndAlso App.Form.ItemsButton.Enabled))
    End Sub

    <Fact>
    Public Sub Scan_AddsMatchingFilesFromSubfolders_AndScanButtonCancels()
        Dim a As String = MakeImage("a.png", 20, 20), b As String = MakeImage("sub/b.png", 20, 20)
        MakeImage("c.jpg", 20, 20)
        Dim options As New Search With {.Folder = Folder, .Subfolders = True, .FileType = "*.png;*.gif"}
        Dim scan = Sub(cancel As Boolean)
                       App.Run(Sub()
                                   ' StartScan stops at CollectFileOptions (it reads the type combo through a hidden member name): the worker starts as StartScan starts it.
                                   CType(FormField("addedFiles"), List(Of FileInfo)).Clear()
                                   App.Form.FileScanner.WorkerReportsProgress = True
                                   App.Form.FileScanner.WorkerSupportsCancellation = True
                                   App.Form.FileScanner.RunWorkerAsync(options)
                                   If cancel Then AppFixture.Click(App.Form.btnScan)
                               End Sub)
                       WaitUntil(Function() Not App.Form.FileScanner.IsBusy)
                   End Sub
        scan(False)
        Assert.Equal({a, b}, Listed().OrderBy(Function(file) file))
        App.Run(Sub() CallForm("ClearAll"))
        For index As Integer = 1 To 40
            MakeImage("sub/" & index & ".png", 1000, 1000)
        Next
        options.Width = True
        scan(True)
        Assert.InRange(Listed().Count, 0, 20)
    End Sub

    Private Shared Function M(ByVal file As String, ByVal options As Search) As Boolean
        Return MainForm.MatchesSearch(New FileInfo(file), options)
    End Function

    <Fact>
    Public Sub ScanFilters_CompareEachCriterionAsItsComboSays()
        Dim a As String = MakeImage("a.png", 300, 200), b As String = MakeImage("b.png", 100, 50)
        Dim text As String = Path.Combine(Folder, "c.txt"), hidden As String = MakeImage(".h.png", 10, 10)
        File.WriteAllBytes(text, New Byte(4999) {})
        File.SetLastWriteTime(b, New Date(2020, 1, 1))
        File.SetAttributes(b, FileAttributes.ReadOnly)
        Assert.True(M(a, New Search With {.FileName = "A"}))
        Assert.False(M(b, New Search With {.FileName = "A"}))
        Assert.True(M(a, New Search With {.FileType = "*.txt;*.png"}))
        Assert.False(M(a, New Search With {.FileType = "*.jpg"}))
        Assert.True(M(text, New Search With {.Size = True, .SizeValue = 4}))
        Assert.False(M(b, New Search With {.Size = True, .SizeValue = 4}))
        Assert.False(M(text, New Search With {.Size = True, .SizeType = 1, .SizeValue = 1, .SizeComparer = 1}))
        Assert.True(M(a, New Search With {.Width = True, .WidthValue = 300, .WidthComparer = 1}))
        Assert.False(M(b, New Search With {.Width = True, .WidthValue = 300, .WidthComparer = 1}))
        Assert.False(M(text, New Search With {.Width = True, .WidthComparer = 1}))
        Assert.True(M(b, New Search With {.Height = True, .HeightValue = 50, .HeightComparer = 2}))
        Assert.False(M(a, New Search With {.Height = True, .HeightValue = 50, .HeightComparer = 2}))
        Dim dpi As Single = New Bitmap(1, 1).HorizontalResolution
        Assert.True(M(a, New Search With {.Resolution = True, .ResolutionValue = CInt(dpi), .ResolutionComparer = 3}))
        Assert.False(M(a, New Search With {.Resolution = True, .ResolutionValue = CInt(dpi), .ResolutionComparer = 0}))
        Assert.True(M(a, New Search With {.CreatedDate = True, .CreatedDateComparer = 1}))
        Assert.False(M(a, New Search With {.CreatedDate = True, .CreatedDateComparer = 4}))
        Assert.True(M(b, New Search With {.ModifiedDate = True, .ModifiedDateComparer = 4}))
        Assert.False(M(a, New Search With {.ModifiedDate = True, .ModifiedDateComparer = 4}))
        File.SetLastAccessTime(b, New Date(2020, 1, 1))
        Assert.True(M(b, New Search With {.AccessedDate = True, .AccessedDateComparer = 3, .AccessedDateValue = New Date(2020, 1, 1)}))
        Assert.False(M(a, New Search With {.AccessedDate = True, .AccessedDateComparer = 3, .AccessedDateValue = New Date(2020, 1, 1)}))
        Assert.True(M(b, New Search With {.ReadOnlyAttribute = CheckState.Checked}))
        Assert.False(M(a, New Search With {.ReadOnlyAttribute = CheckState.Checked}))
        Assert.True(M(a, New Search With {.ReadOnlyAttribute = CheckState.Unchecked}))
        Assert.True(M(hidden, New Search With {.HiddenAttribute = CheckState.Checked}))
        Assert.False(M(a, New Search With {.HiddenAttribute = CheckState.Checked}))
        File.SetAttributes(b, FileAttributes.Normal)
    End Sub

    <Fact>
    Public Sub CompareBy_FollowsTheComparerCombo()
        Assert.Equal({False, True, True, True, False}, Enumerable.Range(0, 5).Select(Function(comparer) MainForm.CompareBy(5, 5, comparer)))
        Assert.Equal({False, False, False, True, True}, Enumerable.Range(0, 5).Select(Function(comparer) MainForm.CompareBy(4, 5, comparer)))
        Assert.Equal({True, True, False, False, False}, Enumerable.Range(0, 5).Select(Function(comparer) MainForm.CompareBy(6, 5, comparer)))
    End Sub

    <Fact>
    Public Sub ListCommands_InvertRemoveByKeyAndClear()
        Dim a As String = MakeImage("a.png", 10, 10), b As String = MakeImage("b.png", 10, 10), c As String = MakeImage("c.png", 10, 10)
        AddToList(a, b, c)
        App.Run(Sub()
                    App.Form.fileListView.Items(0).Selected = True
                    App.Form.ItemsButton.PerformClick()
                End Sub)
        Assert.Equal({1, 2}, Selected())
        App.Run(Sub() RaiseOn(App.Form.fileListView, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({a}, Listed())
        Assert.Equal("1 files", App.Run(Function() App.Form.filesCountLabel.Text))
        App.Run(Sub() App.Form.ClearListButton.PerformClick())
        Assert.Empty(Listed())
        Assert.Empty(AppState.Files)
        Assert.False(App.Run(Function() App.Form.btnExport.Enabled))
    End Sub

    <Fact>
    Public Sub ListFile_RenameSaveAndLoadSkippingMissingFiles()
        Dim a As String = MakeImage("a.png", 10, 10), b As String = MakeImage("b.png", 10, 10)
        Dim listFile As String = Path.Combine(Folder, "files.lst")
        AddToList(a, b)
        App.Run(Sub()
                    CallForm("BeginLabelEdit", App.Form.fileListView, New LabelEditEventArgs(1))
                    Dim editor As TextBox = App.Form.ThirdExpandablePanel.Controls.OfType(Of TextBox)().Single()
                    editor.Text = "Beach"
                    RaiseOn(editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                    CallForm("SaveListToFile", listFile)
                End Sub)
        Assert.Empty(App.Run(Function() App.Form.ThirdExpandablePanel.Controls.OfType(Of TextBox)()))
        Dim saved As String() = File.ReadAllLines(listFile, Text.Encoding.UTF32)
        Assert.True(saved.Length = 2 AndAlso saved(0).StartsWith(a) AndAlso saved(1).StartsWith(b) AndAlso saved(1).EndsWith("Beach"))
        ' The loader's column separator is its own hidden string (not the one the saver writes): the list is written with it.
        Dim separator As String = Helpers.X("FB6F1F15")
        File.WriteAllLines(listFile, {b & separator & "Sea", Path.Combine(Folder, "gone.png") & separator & "x"}, Text.Encoding.UTF32)
        App.Run(Sub() CallForm("LoadFromFile", listFile))
        Assert.Equal({b}, Listed())
        Assert.Equal("Sea", AppState.NamesById.Values.Single())
    End Sub

    <Fact>
    Public Sub Views_DetailsAndThumbnailsLoadedInBackground_WithTooltip()
        Dim a As String = MakeImage("a.png", 300, 200), b As String = MakeImage("b.png", 40, 30)
        AddToList(a, b)
        App.Run(Sub() App.Form.SecondaryButton.PerformClick())
        Assert.Equal(View.Details, App.Run(Function() App.Form.fileListView.View))
        App.Run(Sub() App.Form.PrimaryButton.PerformClick())
        Assert.True(App.Run(Function() App.Form.fileListView.View = View.Tile AndAlso App.Form.fileListView.OwnerDraw))
        Dim cache As Dictionary(Of String, CachedEntry) = CType(FormField("fileCache"), Dictionary(Of String, CachedEntry))
        App.Run(Sub() App.Form.fileListView.Refresh())
        WaitUntil(Function() cache.ContainsKey(a) AndAlso cache.ContainsKey(b))
        Threading.Thread.Sleep(300)
        App.Run(Sub() App.Form.fileListView.Refresh())
        Threading.Thread.Sleep(300)
        Assert.Equal(New Size(300, 200), App.Run(Function() cache(a).ImageSize))
        Assert.Equal(New Size(100, 100), App.Run(Function() cache(a).Thumbnail.Size))
        ' The image tip shows while the "Image tips" setting is on.
        Dim tipsOff As Boolean = Not App.Run(Function() App.Form.btnLinkImages.Checked)
        If tipsOff Then App.Run(Sub() App.Form.btnLinkImages.PerformClick())
        App.Run(Sub() RaiseOn(App.Form.fileListView, "OnItemMouseHover", New ListViewItemMouseHoverEventArgs(App.Form.fileListView.Items.Cast(Of ListViewItem)().First(Function(item) item.SubItems(1).Text = a))))
        Dim tip As String = App.Run(Function() CType(FormField("tooltipInfos"), Dictionary(Of String, DevComponents.DotNetBar.SuperTooltipInfo))(a).BodyText)
        Assert.Contains("Directory: " & Folder, tip)
        Assert.Contains("300", tip)
        If tipsOff Then App.Run(Sub() App.Form.btnLinkImages.PerformClick())
    End Sub

    <Fact>
    Public Sub Sort_ByNameSizeModifiedCreated_BothWays()
        Dim a As String = MakeImage("a.png", 60, 60), b As String = MakeImage("b.png", 30, 30), c As String = MakeImage("c.png", 10, 10)
        ' Under Mono a file's creation time is its last change of metadata: the order the modified dates are set in (b, a, c).
        For Each dated As Tuple(Of String, Integer) In {Tuple.Create(b, 2032), Tuple.Create(a, 2031), Tuple.Create(c, 2030)}
            File.SetLastWriteTime(dated.Item1, New Date(dated.Item2, 1, 1))
            Threading.Thread.Sleep(20)
        Next
        AddToList(b, c, a)
        Dim sortBy = Function(button As DevComponents.DotNetBar.ButtonItem) As String()
                         App.Run(Sub() button.PerformClick())
                         Return Listed().Select(Function(file) Path.GetFileNameWithoutExtension(file)).ToArray()
                     End Function
        Assert.Equal({"a", "b", "c"}, sortBy(App.Form.SortNameButton))
        Assert.Equal({"c", "b", "a"}, sortBy(App.Form.btnFileorderDescending))
        Assert.Equal({"a", "b", "c"}, sortBy(App.Form.btnSortBySize))
        Assert.Equal({"b", "a", "c"}, sortBy(App.Form.btnSortBytime))
        Assert.Equal({"c", "a", "b"}, sortBy(App.Form.SortDateButton))
        Assert.Equal({"b", "a", "c"}, sortBy(App.Form.SortAscendingButton))
        Assert.Equal({"c", "b", "a"}, sortBy(App.Form.btnSortBySize))
        App.Run(Sub() App.Form.SortNoneButton.PerformClick())
        Assert.Null(App.Run(Function() App.Form.fileListView.ListViewItemSorter))
    End Sub

    <Fact>
    Public Sub Group_ByFolderAndFormat_AlsoAfterClearAndLaterAdds()
        Dim a As String = MakeImage("a.png", 10, 10), b As String = MakeImage("one/b.png", 10, 10), c As String = MakeImage("two/c.png", 10, 10)
        Dim groups = Function() App.Run(Function() App.Form.fileListView.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header & "=" & g.Items.Count).ToArray())
        AddToList(a, b)
        App.Run(Sub() App.Form.btnGroupByDate.PerformClick())
        Assert.Equal({Folder & "=1", Path.GetDirectoryName(b) & "=1"}, groups())
        App.Run(Sub() App.Form.ClearListButton.PerformClick())
        AddToList(b)
        AddToList(c)
        Assert.Equal({Path.GetDirectoryName(b) & "=1", Path.GetDirectoryName(c) & "=1"}, groups())
        App.Run(Sub() App.Form.btnGroupByType.PerformClick())
        Assert.Equal(2, App.Run(Function() App.Form.fileListView.Groups.Cast(Of ListViewGroup)().Single().Items.Count))
        App.Run(Sub() App.Form.btnGroupNone.PerformClick())
        Assert.False(App.Run(Function() App.Form.fileListView.ShowGroups))
        Assert.Equal(FileGroupMode.None, AppState.FileListSettings.GroupBy)
    End Sub

    <Fact>
    Public Sub Find_NextAndPreviousReachEveryMatch_NotWithEmptyText()
        AddToList(MakeImage("x1.png", 10, 10), MakeImage("x2.png", 10, 10), MakeImage("y.png", 10, 10), MakeImage("x3.png", 10, 10))
        App.Run(Sub() App.Form.txtSearch.TextBox.Text = "")
        Assert.False(App.Run(Function() App.Form.btnFindNext.Enabled))
        App.Run(Sub() App.Form.txtSearch.TextBox.Text = "x")
        Assert.True(App.Run(Function() App.Form.btnFindNext.Enabled))
        Dim find = Function(command As Action) As Integer()
                       App.Run(command)
                       Return Selected().ToArray()
                   End Function
        Assert.Equal({1}, find(Sub() App.Form.btnFindNext.PerformClick()))
        Assert.Equal({0}, find(Sub() App.Form.btnFilter.PerformClick()))
        Assert.Equal({1}, find(Sub() RaiseOn(App.Form.txtSearch.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))))
        Assert.Equal({3}, find(Sub() App.Form.btnFindNext.PerformClick()))
        Assert.Equal({0}, find(Sub() App.Form.btnFindNext.PerformClick()))
        App.Run(Sub() App.Form.txtSearch.TextBox.Text = "")
    End Sub

    <Fact>
    Public Sub SelectedFiles_CopyToClipboardByKeyAndButton_PropertiesReportsShellError()
        Dim a As String = MakeImage("a.png", 10, 10), b As String = MakeImage("b.png", 10, 10)
        AddToList(a, b)
        App.Run(Sub()
                    App.Form.fileListView.Items(0).Selected = True
                    App.Form.fileListView.Items(1).Selected = True
                    RaiseOn(App.Form.fileListView, "OnKeyDown", New KeyEventArgs(Keys.C Or Keys.Control))
                End Sub)
        Assert.Equal({a, b}, App.Run(Function() Clipboard.GetFileDropList().Cast(Of String)().ToArray()))
        App.Run(Sub()
                    App.Form.fileListView.Items(0).Selected = False
                    App.Form.SelectionButton3.PerformClick()
                End Sub)
        Assert.Equal({b}, App.Run(Function() Clipboard.GetFileDropList().Cast(Of String)().ToArray()))
        ' Shell32's ShellExecuteEx is not here: the error path shows the error in a message box.
        App.Form.BeginInvoke(New Action(Sub() App.Form.SelectionButton7.PerformClick()))
        Dim shown As Boolean = False
        WaitUntil(Function()
                                    Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
                      If box Is Nothing Then Return False
                      AppFixture.Click(box.Controls.OfType(Of Button)().First())
                      shown = True
                      Return True
                  End Function)
        Assert.True(shown)
    End Sub

End Class
