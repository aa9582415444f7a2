' The action sequence, saved sequences and the plug-in library: its codecs and Resize action (its sequence XML: SavedSequenceItem_...).
<Collection("app")>
Public Class ActionTests

    ''' <summary>
    ''' App runs work on the window's thread, and F is its main form. The tests reach the form's
    ''' private members by name through Flags, so renaming one of those fields or methods breaks
    ''' these tests only when they run.
    ''' </summary>
    Private ReadOnly App As AppFixture, F As MideBex.MainForm
    Private Shared ReadOnly Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    ''' <summary>
    ''' These are the only two action types the tests add through the gallery. The Resize options
    ''' page has two number boxes, and the Layer page has one.
    ''' </summary>
    Private Shared ReadOnly ResizeType As Type = GetType(Actions.ResizeAction), LayerType As Type = GetType(Actions.Layers.Layer)

    Public Sub New(ByVal app As AppFixture)
        Me.App = app
        F = app.Form
    End Sub

    ''' <summary>
    ''' Reads a private instance field of the form by name. A misspelt name makes GetField return
    ''' Nothing, and GetValue then throws NullReferenceException.
    ''' </summary>
    Private Function FormField(Of T)(ByVal name As String) As T
        Return CType(GetType(MideBex.MainForm).GetField(name, Flags).GetValue(F), T)
    End Function

    ''' <summary>
    ''' Returns the form's own list object, so a reference kept by a test sees every later change to
    ''' the sequence.
    ''' </summary>
    Private Function Sequence() As List(Of Actions.ActionSequenceItem)
        Return FormField(Of List(Of Actions.ActionSequenceItem))("actionSequence")
    End Function

    ''' <summary>
    ''' Column 2 of each grid row holds the text the tests compare with OptionsSummary or "Layer: n
    ''' action(s)". Column 0 is the in-use tick.
    ''' </summary>
    Private Function Texts() As String()
        Return F.ItemsDataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells(2).Value)).ToArray()
    End Function

    ' Clicks the action's item in the gallery.
    Private Function Add(ByVal type As Type) As Actions.IAction
        ' The gallery item's Tag is an index into AppState.ActionTypes. First throws if no item
        ' maps to the type. Taking Last assumes the click appends the new item at the end of the
        ' sequence.
        F.slct.SubItems.Cast(Of DevComponents.DotNetBar.BaseItem)().First(Function(item) MideBex.AppState.ActionTypes(CInt(item.Tag)) Is type).PerformClick()
        Return Sequence().Last().Action
    End Function

    ' As a click on the row does under Mono: the current cell moves first, then the row is selected.
    Private Sub SelectRow(ByVal index As Integer)
        F.ItemsDataGrid.CurrentCell = F.ItemsDataGrid.Rows(index).Cells(2)
        F.ItemsDataGrid.ClearSelection()
        F.ItemsDataGrid.Rows(index).Selected = True
    End Sub

    Private Function Page() As Control.ControlCollection
        ' The first child of ContentPanel is the options page of the current action, and the tests
        ' find its number boxes there.
        Return F.ContentPanel.Controls(0).Controls
    End Function

    Private Function GalleryItem(ByVal key As Integer) As DevComponents.DotNetBar.ButtonItem
        ' Returns Nothing once the item has been removed (checked after a delete) and throws if
        ' two items share the key.
        Return F._gpFltGallery.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().SingleOrDefault(Function(b) CInt(b.Tag) = key)
    End Function

    ' Runs the work on the window's thread, then empties the sequence.
    Private Sub OnForm(ByVal work As Action)
        ' The Finally empties the sequence even when an assertion fails. This matters because the
        ' tests in the "app" collection share one form, and the next test must start from an empty
        ' sequence.
        App.Run(Sub()
                    Try
                        work()
                    Finally
                        App.CallForm("ClearActions")
                    End Try
                End Sub)
    End Sub

    ' Clicks something that opens a modal box and answers the box as the user does: types the text, clicks the button.
    Private Sub ClickAndAnswer(ByVal click As Action, ByVal button As String, Optional ByVal text As String = Nothing)
        ' BeginInvoke lets the click block in its modal box without blocking this thread. The loop
        ' polls up to 100 times at 100 ms, about 10 s in all, and EndInvoke then waits for the
        ' click handler to return after the box closes.
        Dim pending As IAsyncResult = F.BeginInvoke(click)
        Dim target As Button = Nothing
        For tries As Integer = 1 To 100
            Threading.Thread.Sleep(100)
            ' Looks through the direct Button children of every open form other than F. The "&"
            ' marking the mnemonic is dropped, so "&Yes" matches "Yes".
            target = App.Run(Function() Application.OpenForms.Cast(Of Form)().Where(Function(box) box IsNot F).SelectMany(Function(box) box.Controls.OfType(Of Button)()).FirstOrDefault(Function(b) b.Text.Replace("&", "") = button))
            If target IsNot Nothing Then Exit For
        Next
        App.Run(Sub()
                    ' Text is typed only when it is not Nothing. An empty string is still typed,
                    ' which is how the empty name is given in the save test. If no button was
                    ' found, target is Nothing and this block throws.
                    If text IsNot Nothing Then target.Parent.Controls.OfType(Of TextBox)().First().Text = text
                    AppFixture.Click(target)
                End Sub)
        F.EndInvoke(pending)
    End Sub

    ' An action from the gallery joins the sequence with its options page and shows in the live preview; its in-use tick takes it out.
    <Fact>
    Public Sub Gallery_AddsActionToSequenceAndLivePreview_TickTakesItOut()
        OnForm(Sub()
            ' Live preview and AppState.ConfirmDelete are global settings, so their values are
            ' kept here and put back in the Finally for the tests that follow.
            Dim live As Boolean = F.LivePreviewButton.Checked, runUnused As Boolean = MideBex.AppState.ConfirmDelete
            MideBex.AppState.ConfirmDelete = False
            F.DefaultImageButton.PerformClick()
            If Not live Then F.LivePreviewButton.PerformClick()
            F.ApplyAllButton.PerformClick()
            Try
                Dim resize As Actions.IAction = Add(ResizeType)
                Assert.Equal({True, resize.Options.OptionsSummary, True}, {CBool(F.ItemsDataGrid.Rows(0).Cells(0).Value), Texts()(0), F.ItemsDataGrid.Rows(0).Cells(1).Value IsNot Nothing})
                Assert.Equal(2, Page().OfType(Of NumericUpDown)().Count)
                Assert.StartsWith("Resize", F.SidePanel.TitleText)
                ' The live preview shows the resize applied. With the default 800×600 box and kept
                ' aspect (see the last test), a square image comes out 600×600, so unticking the
                ' row must change the size.
                Assert.Equal(New Size(600, 600), F.LeftImageView.Image.Size)
                F.ItemsDataGrid.Rows(0).Cells(0).Value = False
                Assert.False(Sequence()(0).InUse)
                Assert.NotEqual(New Size(600, 600), F.LeftImageView.Image.Size)
                Add(LayerType)
                ' The resize row comes before the layer, so its text stays the plain summary. The
                ' layer, with its default count, holds one row.
                Assert.Equal({resize.Options.OptionsSummary, "Layer: 1 action"}, Texts())
                Assert.Equal("2 actions", F.actionsCountLabel.Text)
            Finally
                F.ApplyCurrentButton.PerformClick()
                If Not live Then F.LivePreviewButton.PerformClick()
                MideBex.AppState.ConfirmDelete = runUnused
            End Try
        End Sub)
    End Sub

    ' Move up/down by the toolbar and the row menu; the buttons at the ends are off, and a move past an end changes nothing.
    <Fact>
    Public Sub MoveUpAndDown_StopAtTheEnds()
        OnForm(Sub()
            ' The last row added is the current one, so Move down starts disabled.
            Dim first As Actions.IAction = Add(ResizeType), layer As Actions.IAction = Add(LayerType)
            Assert.False(F.MoveDownButton.Enabled)
            F.MoveUpButton.PerformClick()
            Assert.Equal({layer, first}, Sequence().Select(Function(item) item.Action))
            Assert.Equal("Layer: 1 action", Texts()(0))
            Assert.False(F.MoveUpButton.Enabled OrElse F.MoveUpMenuButton.Enabled)
            ' The layer, now first, is still selected, so the menu moves it back down and the
            ' resize returns to index 0.
            F.MoveDownMenuButton.PerformClick()
            Assert.Same(first, Sequence()(0).Action)
            SelectRow(0)
            ' Down then up on row 0 is a round trip, which leaves the resize first again.
            F.MoveDownButton.PerformClick()
            F.MoveUpMenuButton.PerformClick()
            Assert.Same(first, Sequence()(0).Action)
            ' Index 0 moved by -1 and index 1 moved by +1 both point past an end of the two-item
            ' list, so neither call may change the order or the row count.
            App.CallForm("MoveActionItem", 0, -1)
            App.CallForm("MoveActionItem", 1, 1)
            Assert.Equal({first, layer}, Sequence().Select(Function(item) item.Action))
            Assert.Equal(2, F.ItemsDataGrid.Rows.Count)
        End Sub)
    End Sub

    <Fact>
    Public Sub Delete_ByToolbarKeyAndRowMenu()
        OnForm(Sub()
            Dim first As Actions.IAction = Add(ResizeType), layer As Actions.IAction = Add(LayerType), last As Actions.IAction = Add(ResizeType)
            SelectRow(1)
            F.DeleteActionButton.PerformClick()
            Assert.Equal({first, last}, Sequence().Select(Function(item) item.Action))
            SelectRow(0)
            ' The protected OnKeyDown is invoked as a Delete key press on the grid would invoke
            ' it.
            GetType(Control).GetMethod("OnKeyDown", Flags).Invoke(F.ItemsDataGrid, {New KeyEventArgs(Keys.Delete)})
            Assert.Same(last, Sequence().Single().Action)
            Assert.Equal(1, F.ItemsDataGrid.Rows.Count)
            SelectRow(0)
            F.DeleteActionMenuButton.PerformClick()
            Assert.Empty(Sequence())
            ' With the sequence empty, the clear, save and delete buttons are all disabled.
            Assert.False(F.ClearAllButton.Enabled OrElse F.SaveSequenceButton.Enabled OrElse F.DeleteActionButton.Enabled)
        End Sub)
    End Sub

    ' Duplicate by the toolbar and by the menu of a right-clicked row: a new action with a copy of the options and the tick.
    <Fact>
    Public Sub Duplicate_CopiesOptionsAndTick()
        OnForm(Sub()
            Add(LayerType)
            Dim resize As Actions.IAction = Add(ResizeType)
            ' The first number box is the width, as the check on ResizeOptions.Width shows.
            Page().OfType(Of NumericUpDown)().First().Value = 123
            F.ItemsDataGrid.Rows(1).Cells(0).Value = False
            SelectRow(0)
            ' The right-click is on row 1 (column 2) while row 0 is selected, so the menu must act
            ' on the clicked row rather than the selection.
            Dim rightClick As New DataGridViewCellMouseEventArgs(2, 1, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            GetType(DataGridView).GetMethod("OnCellMouseDown", Flags).Invoke(F.ItemsDataGrid, {rightClick})
            F.DuplicateActionMenuButton.PerformClick()
            SelectRow(1)
            F.DuplicateActionButton.PerformClick()
            Dim copies As List(Of Actions.ActionSequenceItem) = Sequence().Skip(1).ToList()
            ' Three distinct ResizeAction instances, the original and two copies, each carrying
            ' width 123 and the untick.
            Assert.Equal(3, copies.Select(Function(item) item.Action).OfType(Of Actions.ResizeAction)().Distinct().Count())
            Assert.All(copies, Sub(item) Assert.Equal({"123", "False"}, {CType(item.Action.Options, Actions.ResizeOptions).Width.ToString(), item.InUse.ToString()}))
            ' The copy gets its own options object, so editing one resize later cannot change the
            ' other.
            Assert.NotSame(resize.Options, copies(1).Action.Options)
            Assert.Equal(Texts()(2), Texts()(3))
        End Sub)
    End Sub

    <Fact>
    Public Sub ClearAll_AsksFirstAndClearsOnYes()
        ' These steps run outside OnForm because the modal box must be answered from this thread.
        ' The Yes answer itself empties the sequence.
        App.Run(Sub()
            Add(ResizeType)
            Add(LayerType)
        End Sub)
        ClickAndAnswer(Sub() F.ClearAllButton.PerformClick(), "No")
        Assert.Equal(2, App.Run(Function() Sequence().Count))
        ClickAndAnswer(Sub() F.ClearAllButton.PerformClick(), "Yes")
        Assert.Equal(0, App.Run(Function() F.ItemsDataGrid.Rows.Count + Sequence().Count))
        Assert.False(App.Run(Function() F.ClearAllButton.Enabled))
    End Sub

    ' A layer holds the ActionsCount rows after it: they show it in their text while the layer is ticked.
    <Fact>
    Public Sub Layer_HoldsItsActionsCountFollowingRows()
        OnForm(Sub()
            Add(LayerType)
            Dim summary As String = Add(ResizeType).Options.OptionsSummary
            Add(ResizeType)
            ' FindEnclosingLayerIndex gives the index of the layer that holds a row, or -1. With a
            ' count of 1, the layer at 0 holds row 1 but not row 2.
            Assert.Equal({0, -1}, {App.CallForm("FindEnclosingLayerIndex", 1), App.CallForm("FindEnclosingLayerIndex", 2)})
            Assert.True(Texts()(1) <> summary AndAlso Texts()(1).EndsWith(summary))
            Assert.Equal(summary, Texts()(2))
            SelectRow(0)
            ' The layer page's one number box is its actions count. Raising it to 2 brings row 2
            ' under the layer, so row 2 takes the same prefixed text.
            Page().OfType(Of NumericUpDown)().Single().Value = 2
            Assert.Equal(0, App.CallForm("FindEnclosingLayerIndex", 2))
            Assert.Equal(Texts()(1), Texts()(2))
            ' An unticked layer holds nothing, so both rows fall back to the plain summary.
            F.ItemsDataGrid.Rows(0).Cells(0).Value = False
            Assert.Equal({summary, summary}, Texts().Skip(1))
        End Sub)
    End Sub

    ' Save asks a name (none saves nothing), writes the .act file with its preview and adds its gallery item.
    <Fact>
    Public Sub SaveSequence_AsksNameWritesFileAndGalleryItem()
        ' Read once, the dictionary is the form's own object, so its Count reflects the saves that
        ' follow.
        Dim saved As Dictionary(Of Integer, MideBex.SavedSequence) = App.Run(Function() FormField(Of Dictionary(Of Integer, MideBex.SavedSequence))("pageSettings"))
        Dim before As Integer = saved.Count
        App.Run(Sub()
            Add(ResizeType)
            Add(LayerType)
        End Sub)
        ' An empty name must save nothing, leaving the count where it was.
        ClickAndAnswer(Sub() F.SaveSequenceButton.PerformClick(), "OK", "")
        Assert.Equal(before, saved.Count)
        ClickAndAnswer(Sub() F.SaveSequenceButton.PerformClick(), "OK", "Act test")
        OnForm(Sub()
            ' The new entry is taken to have the highest key.
            Dim key As Integer = saved.Keys.Max()
            ' Reads the file back from disk, so the checks below test what was written, not what
            ' the form holds in memory.
            Dim written As New MideBex.SavedSequence(saved(key).FilePath)
            Try
                Assert.Equal({"Act test", "True", "True"}, {written.Title, written.ActionNames.Contains("Resize").ToString(), written.ActionNames.Contains("Layer").ToString()})
                Assert.True(File.Exists(written.ImagePath) AndAlso written.Thumbnail IsNot Nothing)
                Assert.Equal("Act test", GalleryItem(key).Text)
                Assert.NotNull(GalleryItem(key).Image)
            Finally
                ' The True argument also deletes the written files, leaving no .act file behind.
                App.CallForm("DeleteSavedSequence", key, True)
            End Try
        End Sub)
    End Sub

    ' A saved sequence file (here in the XML namespace LoadSavedSequence reads) read back equal from its gallery item:
    ' a click loads it in place of the sequence; its menu appends it, loads it, and deletes it with its files.
    <Fact>
    Public Sub SavedSequenceItem_LoadsAppendsAndDeletes()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "act-" & Guid.NewGuid().ToString("N"))).FullName
        OnForm(Sub()
            ' The count of 3 is more than the one row that follows. The loaded text must still
            ' read "Layer: 3 actions".
            CType(Add(LayerType).Options, Actions.Layers.LayerOptions).ActionsCount = 3
            Dim resize As Actions.IAction = Add(ResizeType)
            CType(resize.Options, Actions.ResizeOptions).Height = 77
            F.ItemsDataGrid.Rows(0).Cells(0).Value = False
            Dim data As New MemoryStream
            ' The serializer's XML namespace comes from UnpackString, so the file matches what the
            ' loader expects.
            Dim serializer As New Xml.Serialization.XmlSerializer(GetType(List(Of Actions.SerializableActionSequenceItem)), Helpers.StringLookup.UnpackString("", 2059519991))
            serializer.Serialize(data, App.CallForm("ToSerializableItems", Sequence()))
            Dim file As New MideBex.SavedSequence("Kept", "Tests", Helpers.CodecHelper.EncodeImage(New Bitmap(20, 10))) With {.SequenceData = data.ToArray()}
            file.SaveToFile(Path.Combine(folder, "kept.act"))
            App.CallForm("RegisterSequenceFile", file.FilePath)
            ' The registered file's item is taken to be the last one in the gallery.
            Dim key As Integer = CInt(F._gpFltGallery.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().Last().Tag)
            ' A third item makes the sequence different, so the load at the next line is seen to
            ' replace it rather than append.
            Add(ResizeType)
            App.CallForm("OnGalleryItemMouseDown", GalleryItem(key), New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.Equal({LayerType, ResizeType}, Sequence().Select(Function(item) item.Action.GetType()))
            ' The untick on the layer and the tick on the resize come back from the file.
            Assert.Equal({False, True}, Sequence().Select(Function(item) item.InUse))
            Assert.Equal({"Layer: 3 actions", resize.Options.OptionsSummary}, Texts())
            App.CallForm("OnGalleryItemMouseDown", GalleryItem(key), New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            ' With two items loaded, appending the saved pair gives 4, and _btnLoadSequence then
            ' replaces everything with the pair again.
            F._btnPreviewSequence.PerformClick()
            Assert.Equal(4, Sequence().Count)
            F._btnLoadSequence.PerformClick()
            Assert.Equal(2, Sequence().Count)
            F._btnDeleteSequence.PerformClick()
            Assert.Null(GalleryItem(key))
            Assert.Empty(Directory.GetFiles(folder))
        End Sub)
        ' The non-recursive Delete succeeds only because the delete button has already removed
        ' every file in the folder.
        Directory.Delete(folder)
    End Sub

    ' Plug-in codecs: a test image written and read back through the registry's encoders and decoders, and its fallbacks.
    <Fact>
    Public Sub Codecs_WriteAndReadImageThroughRegistryAndFallbacks()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "codec-" & Guid.NewGuid().ToString("N"))).FullName
        Dim source As New Bitmap(40, 30)
        ' The fill is red 200, green 40, so R − G is 160. The range 120 to 200 allows for lossy
        ' formats such as jpg.
        Graphics.FromImage(source).Clear(Color.FromArgb(200, 40, 40))
        For Each name As String In {"png", "bmp", "jpg", "gif", "tif"}
            Dim encoder As Formats.EncoderInfo = MideBex.CodecRegistry.GetEncoder(name)
            Dim filePath As String = Path.Combine(folder, "test" & encoder.DefaultExtension)
            Assert.Equal("." & name, encoder.DefaultExtension)
            Assert.True(encoder.Encoder.Encode(filePath, Helpers.CodecHelper.CreateEncoderOptions(encoder.Encoder, source)))
            ' The decoder is chosen by the file's extension, which must match the encoder's
            ' DefaultExtension.
            Dim decoded As Bitmap = CType(MideBex.CodecRegistry.GetDecoder(Path.GetExtension(filePath)).Decoder.Decode(filePath), Bitmap)
            Assert.Equal(source.Size, decoded.Size)
            Assert.InRange(decoded.GetPixel(20, 15).R - decoded.GetPixel(20, 15).G, 120, 200)
        Next
        ' An unknown name falls back to the default encoder, and the same happens for decoders
        ' below.
        Assert.Same(MideBex.AppState.DefaultEncoder, MideBex.CodecRegistry.GetEncoder("xyz"))
        MideBex.CodecRegistry.GetEncoder(Nothing).Encoder.Encode(Path.Combine(folder, "default.bmp"), source)
        ' "BM" is the BMP file signature, so the encoder given for Nothing writes BMP.
        Assert.Equal("BM", Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(folder, "default.bmp")), 0, 2))
        Assert.Same(MideBex.AppState.DefaultDecoder, MideBex.CodecRegistry.GetDecoder("xyz"))
        File.WriteAllText(Path.Combine(folder, "not.png"), "not an image")
        ' A file that is not an image gives Nothing from Decode instead of throwing.
        Assert.Null(MideBex.CodecRegistry.GetDecoder(".png").Decoder.Decode(Path.Combine(folder, "not.png")))
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ResizeAction_FitsOrStretchesAndRefusesZero()
        Dim resize As New Actions.ResizeAction
        Dim options As Actions.ResizeOptions = CType(resize.Options, Actions.ResizeOptions)
        Dim source As New Bitmap(400, 200)
        ' The default box is 800×600. Keeping aspect scales 400×200 by min(800/400, 600/200) = 2,
        ' which gives 800×400.
        Assert.Equal(New Size(800, 400), resize.Apply(source).Image.Size)
        options.KeepAspect = False
        ' Without kept aspect, the image is stretched to the full 800×600 box.
        Assert.Equal(New Size(800, 600), resize.Apply(source).Image.Size)
        options.Width = 0
        Dim refused As Actions.ActionResult = resize.Apply(source)
        Assert.False(refused.Succeded)
        ' A refused resize gives back the same source bitmap, not a copy.
        Assert.Same(source, refused.Image)
    End Sub

End Class
