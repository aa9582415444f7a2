Imports System.Drawing.Imaging
Imports System.Reflection

' The preview, its snapshots and the slideshow, on images the tests make.
<Collection("app")>
Public Class PreviewTests

    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' Each test gets its own instance of this class, so each test gets a fresh folder named with a
    ''' new GUID in its 32-digit "N" form, and its files cannot collide with another test's.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "previewtests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The shared fixture comes from the "app" collection, and the folder is created here so that
    ''' MakeImage can write into it at once.
    ''' </summary>
    Public Sub New(ByVal app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(Dir)
    End Sub

    Private ReadOnly Property Form As MideBex.MainForm
        Get
            Return App.Form
        End Get
    End Property

    ''' <summary>
    ''' Reads a private instance field of the main form by name. GetField returns Nothing for an
    ''' unknown name, so a later GetValue or SetValue on the result would throw
    ''' NullReferenceException.
    ''' </summary>
    Private Function FormField(ByVal name As String) As FieldInfo
        Return GetType(MideBex.MainForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ' One colour, another at the top-left pixel (which the copy makes transparent).
    Private Function MakeImage(ByVal name As String, ByVal width As Integer, ByVal height As Integer) As String
        Dim file As String = Path.Combine(Dir, name)
        ' The Using block disposes both the graphics and the bitmap only after the file is saved,
        ' so the file on disk stays usable once the bitmap is gone.
        Using picture As New Bitmap(width, height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.SteelBlue)
            picture.SetPixel(0, 0, Color.White)
            ' The format depends only on the extension: a name ending in ".jpg" (checked
            ' case-sensitively) is saved as JPEG, and every other name is saved as PNG.
            picture.Save(file, If(name.EndsWith(".jpg"), ImageFormat.Jpeg, ImageFormat.Png))
        End Using
        Return file
    End Function

    ' The files join the list as a scan adds them (on the window's thread).
    Private Sub ListFiles(ParamArray files() As String)
        ' The list is emptied first, so the files given here become the whole list.
        App.CallForm("ClearAll")
        Dim added As New Dictionary(Of Integer, FileInfo)
        For Each file As String In files
            ' The index that RegisterFile returns becomes the dictionary key. If two files got the
            ' same index, Dictionary.Add would throw ArgumentException.
            added.Add(CInt(App.CallForm("RegisterFile", New FileInfo(file), "")), New FileInfo(file))
        Next
        ' AddFilesToList receives the whole index-to-file map in one call, the way a scan hands
        ' over what it found.
        App.CallForm("AddFilesToList", added)
    End Sub

    Private Function ItemOf(ByVal name As String) As ListViewItem
        ' Each item's Tag is an index into AppState.Files, and the item whose file has this name
        ' is the one returned. With duplicate names the first such item wins, and with no match
        ' First throws InvalidOperationException.
        Return Form.fileListView.Items.Cast(Of ListViewItem)().First(Function(item) MideBex.AppState.Files(CInt(item.Tag)).Name = name)
    End Function

    Private Function Shown(ByVal view As GUIControls.ImageView.ImageView) As Size
        ' The size is read on the window's thread. A view with no image makes this throw, so
        ' callers use it only after something has been shown.
        Return App.Run(Function() view.Image.Size)
    End Function

    ' Back to the form as the start leaves it: no files, actions or image; single view, apply current, no live or sync.
    Private Sub Reset()
        App.Run(Sub()
            App.CallForm("ClearActions")
            App.CallForm("ClearAll")
            MideBex.AppState.PreviewSettings.ApplyForAll = False
            ' PerformClick toggles a check button, so each button is clicked only while it is
            ' checked, and that leaves it off either way.
            If Form.LivePreviewButton.Checked Then Form.LivePreviewButton.PerformClick()
            If Form.SyncViewButton.Checked Then Form.SyncViewButton.PerformClick()
            Form.SingleViewButton.PerformClick()
            Form.MainTabControl.SelectedTab = Form.FilesTab
            App.CallForm("ClearSnapshots", True)
            ' The loaded image is held in a private field that no control clears, so reflection
            ' sets it to Nothing.
            FormField("currentImage").SetValue(Form, Nothing)
            Form.LeftImageView.Image = Nothing
            Form.RightImageView.Image = Nothing
        End Sub)
    End Sub

    ' An action that widens the image by 10 pixels and counts its runs.
    Private Class WidenAction
        Implements Actions.IAction
        ''' <summary>
        ''' The tests compare this count against expected values to tell which steps ran again after
        ''' a change.
        ''' </summary>
        Public Runs As Integer
        Public Event OptionsChanged() Implements Actions.IAction.OptionsChanged
        Public ReadOnly Property Name As String = "Widen" Implements Actions.IAction.Name
        Public ReadOnly Property Description As String = "" Implements Actions.IAction.Description
        ''' <summary>
        ''' The property is Overridable so that OtherWidenAction can give an action of the same name
        ''' a second category.
        ''' </summary>
        Public Overridable ReadOnly Property Category As String = "Test" Implements Actions.IAction.Category
        Public ReadOnly Property DisplayIcon As Image Implements Actions.IAction.DisplayIcon
        Public ReadOnly Property HasOptions As Boolean Implements Actions.IAction.HasOptions
        Public Property Options As Object Implements Actions.IAction.Options
        Public ReadOnly Property OptionsPage As UserControl Implements Actions.IAction.OptionsPage

        ''' <summary>
        ''' Each run adds one to Runs. The Bitmap constructor stretches the source to the new size,
        ''' so a 40x30 image comes back as 50x30.
        ''' </summary>
        Public Function Apply(ByVal image As Image) As Actions.ActionResult Implements Actions.IAction.Apply
            Runs += 1
            Return New Actions.ActionResult(True, New Bitmap(image, image.Width + 10, image.Height), "")
        End Function

        ''' <summary>
        ''' This raises OptionsChanged as if the step's options had been edited, which is the signal
        ''' the form answers by applying the steps again.
        ''' </summary>
        Public Sub Change()
            RaiseEvent OptionsChanged()
        End Sub
    End Class

    ' An action of the same name in another category.
    Private Class OtherWidenAction
        Inherits WidenAction
        Public Overrides ReadOnly Property Category As String = "Other"
    End Class

    <Fact>
    Public Sub Preview_ShowsListedDefaultAndRandomImagesAndCopiesThem()
        ' The three sizes differ, so the size of the shown image tells which file is on screen:
        ' a.png is 40x30, b.jpg is 30x50 and c.png is 20x20.
        Dim files As String() = {MakeImage("a.png", 40, 30), MakeImage("b.jpg", 30, 50), MakeImage("c.png", 20, 20)}
        ' This Reset runs before the test as well as after it, so state left behind by an earlier
        ' test cannot leak in.
        Reset()
        Try
            App.Run(Sub()
                Clipboard.Clear()
                ' With nothing listed or loaded, refresh and copy must do nothing: no image
                ' appears and the clipboard stays empty.
                Form.previewRefreshButton.PerformClick()
                Form.copyImageToolStripMenuItem.PerformClick()
                Assert.Null(Form.LeftImageView.Image)
                Assert.False(Clipboard.ContainsImage())
                ListFiles(files)
                ItemOf("b.jpg").Selected = True
                ' Previewing the selected file also switches the window to the preview tab.
                Form.PreviewSelectedButton.PerformClick()
                Assert.Same(Form.PreviewTab, Form.MainTabControl.SelectedTab)
            End Sub)
            Assert.Equal(New Size(30, 50), Shown(Form.LeftImageView))
            ' Next moves to the following item and wraps round. With b.jpg at index 2, for
            ' example, (2 + 1) Mod 3 gives index 0.
            Dim after As Integer = (App.Run(Function() ItemOf("b.jpg").Index) + 1) Mod 3
            App.Run(Sub() Form.NextButton.PerformClick())
            Assert.Equal(after, App.Run(Function() Form.fileListView.SelectedItems(0).Index))
            ' The next item is a.png or c.png, so its size cannot be 30x50.
            Assert.NotEqual(New Size(30, 50), Shown(Form.LeftImageView))
            App.Run(Sub() Form.PreviousButton.PerformClick())
            Assert.Equal(New Size(30, 50), Shown(Form.LeftImageView))
            App.Run(Sub()
                ' Now that an image is shown, copying puts it on the clipboard, unlike the empty
                ' copy at the start.
                Form.copyImageToolStripMenuItem.PerformClick()
                Assert.True(Clipboard.ContainsImage())
                Form.DefaultImageButton.PerformClick()
            End Sub)
            ' The default image is read through reflection from the non-public static
            ' "defaultimage" property of the resources class, so its size can be compared with
            ' what the view shows.
            Dim defaultImage As Image = CType(GetType(MideBex.MainForm).Assembly.GetType("My.Resources.Resources").GetProperty("defaultimage", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Image)
            Assert.Equal(defaultImage.Size, Shown(Form.LeftImageView))
            App.Run(Sub() Form.previewImageRandomButton.PerformClick())
            ' A random pick may be any listed file, so the test accepts any of the three sizes.
            Assert.Contains(Shown(Form.LeftImageView), {New Size(40, 30), New Size(30, 50), New Size(20, 20)})
            ' No snapshot was saved during this test, so the panel holds only the single entry
            ' that each newly shown image starts with.
            Assert.Equal(1, App.Run(Function() Form.SnapshotPanel.Items.Count))
        Finally
            Reset()
        End Try
    End Sub

    ' Apply all starts after the last step it has kept: a change to a step runs it and those after it again.
    <Fact>
    Public Sub Apply_CurrentOrAllActions_OnRequestOrLive_FromTheKeptSteps()
        Dim a As New WidenAction, b As New WidenAction
        Try
            App.Run(Sub()
                App.CallForm("LoadImageFile", MakeImage("a.png", 40, 30))
                App.CallForm("AddAction", a, True)
                App.CallForm("AddAction", b, True)
                ' Apply current runs only the current step, which is b, the last one added, so the
                ' 40x30 image becomes 50x30.
                Form.ApplyCurrentButton.PerformClick()
            End Sub)
            Assert.Equal(New Size(50, 30), Shown(Form.LeftImageView))
            Assert.Equal({0, 1}, {a.Runs, b.Runs})
            App.Run(Sub()
                ' Together, apply all and the change to b run a once and b once more, giving 40 +
                ' 10 + 10 = 60. With live preview off, the change to b alone is not expected to
                ' run anything.
                Form.ApplyAllButton.PerformClick()
                b.Change()
            End Sub)
            Assert.Equal(New Size(60, 30), Shown(Form.LeftImageView))
            Assert.Equal({1, 2}, {a.Runs, b.Runs})
            App.Run(Sub()
                ' With live preview on, the change to b runs b alone again (3 runs), because the
                ' result of a is kept.
                Form.LivePreviewButton.PerformClick()
                b.Change()
            End Sub)
            Assert.Equal({1, 3}, {a.Runs, b.Runs})
            App.Run(Sub()
                ' Setting the private step index to 0 makes a the current step, so a change to a
                ' runs both a and b again.
                FormField("actionIndex").SetValue(Form, 0)
                a.Change()
            End Sub)
            Assert.Equal({2, 4}, {a.Runs, b.Runs})
            ' With live preview still on, a new image runs both steps at once: 20 + 10 + 10 gives
            ' the 40x20 asserted below.
            App.Run(Sub() App.CallForm("LoadImageFile", MakeImage("b.png", 20, 20)))
            Assert.Equal({3, 5}, {a.Runs, b.Runs})
            Assert.Equal(New Size(40, 20), Shown(Form.LeftImageView))
        Finally
            Reset()
        End Try
    End Sub

    ' The original beside the result; zoom follows always, the origin only while both are the same size.
    <Fact>
    Public Sub SplitView_ShowsOriginalAndKeepsZoomAndOriginInStep()
        Try
            App.Run(Sub()
                App.CallForm("LoadImageFile", MakeImage("a.png", 40, 30))
                Form.SplitViewButton.PerformClick()
                ' The sync button is enabled only while the split panel is open.
                Assert.True(Form.SplitExpandablePanel.Expanded AndAlso Form.SyncViewButton.Enabled)
                Form.SyncViewButton.PerformClick()
                ' With sync on, zoom and origin set on either view are copied to the other.
                Form.LeftImageView.ZoomFactor = 2
                Form.LeftImageView.Origin = New Point(3, 4)
                Assert.Equal(2, Form.RightImageView.ZoomFactor)
                Assert.Equal(New Point(3, 4), Form.RightImageView.Origin)
                Form.RightImageView.ZoomFactor = 0.5
                Assert.Equal(0.5, Form.LeftImageView.ZoomFactor)
                App.CallForm("AddAction", New WidenAction, True)
                ' After the step runs, the left view shows the 50x30 result and the right view
                ' shows the 40x30 original. The sizes now differ, so the origin stops following
                ' while the zoom still does.
                Form.ApplyAllButton.PerformClick()
                Dim origin As Point = Form.RightImageView.Origin
                Form.LeftImageView.Origin = New Point(9, 9)
                Assert.Equal(origin, Form.RightImageView.Origin)
                Form.LeftImageView.ZoomFactor = 1.5
                Assert.Equal(1.5, Form.RightImageView.ZoomFactor)
            End Sub)
            Assert.Equal(New Size(40, 30), Shown(Form.RightImageView))
            Assert.Equal(New Size(50, 30), Shown(Form.LeftImageView))
            App.Run(Sub()
                Form.SingleViewButton.PerformClick()
                ' Back in single view the sync button is disabled, so the right view keeps the 1.5
                ' zoom it had.
                Assert.False(Form.SplitExpandablePanel.Expanded OrElse Form.SyncViewButton.Enabled)
                Form.LeftImageView.ZoomFactor = 3
                Assert.Equal(1.5, Form.RightImageView.ZoomFactor)
            End Sub)
        Finally
            Reset()
        End Try
    End Sub

    <Fact>
    Public Sub Snapshots_SaveShowAndDelete()
        Try
            App.Run(Sub()
                App.CallForm("LoadImageFile", MakeImage("a.png", 40, 30))
                App.CallForm("AddAction", New WidenAction, True)
                Form.ApplyAllButton.PerformClick()
                ' Saving a snapshot adds a second entry after the first one, which holds the
                ' original.
                Form._btnSaveSnapshot.PerformClick()
                Assert.Equal(2, Form.SnapshotPanel.Items.Count)
                ' Choosing the saved entry shows the 50x30 result in the right view and enables
                ' deleting it.
                Form.SnapshotPanel.Items(1).PerformClick()
                Assert.True(Form.DeleteSnapshotButton.Enabled)
            End Sub)
            Assert.Equal(New Size(50, 30), Shown(Form.RightImageView))
            App.Run(Sub()
                ' Deleting the entry puts the original back in the right view. With only that
                ' first entry left, delete is disabled again.
                Form.DeleteSnapshotButton.PerformClick()
                Assert.Equal(1, Form.SnapshotPanel.Items.Count)
                Assert.False(Form.DeleteSnapshotButton.Enabled)
            End Sub)
            Assert.Equal(New Size(40, 30), Shown(Form.RightImageView))
            ' A new image starts again from its original snapshot alone, with nothing to delete.
            App.Run(Sub()
                Form._btnSaveSnapshot.PerformClick()
                Form.SnapshotPanel.Items(1).PerformClick()
                ' Loading a new image while a saved snapshot is selected still drops that
                ' snapshot.
                App.CallForm("LoadImageFile", MakeImage("b.png", 20, 20))
                Assert.Equal(1, Form.SnapshotPanel.Items.Count)
                Assert.False(Form.DeleteSnapshotButton.Enabled)
            End Sub)
        Finally
            Reset()
        End Try
    End Sub

    ' A transition ends with the effect it started with, drawing the image from the corners in; disposed while it runs, it stops.
    <Fact>
    Public Sub Transition_KeepsItsEffectToTheEnd_AndStopsWhenDisposed()
        Dim ends As Integer
        ' A solid SteelBlue image means every pixel has that colour once the transition has fully
        ' drawn it.
        Dim picture As New Bitmap(40, 30)
        Using g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.SteelBlue)
        End Using
        Dim window As MideBex.PreviewForm = Nothing, transition As MideBex.ImageTransitionControl = Nothing
        App.Run(Sub()
                    window = New MideBex.PreviewForm()
                    transition = New MideBex.ImageTransitionControl(picture, window, "", 5)
                    AddHandler transition.Completed, Sub() ends += 1
                    ' The second Start arrives while the first effect is still running. It does
                    ' not replace Circulo_Cerrar, as the assertion that follows checks.
                    transition.Start(MideBex.ImageTransitionControl.TipoEfecto.Circulo_Cerrar)
                    transition.Start(MideBex.ImageTransitionControl.TipoEfecto.Zoom_Centro)
                    Assert.Equal(MideBex.ImageTransitionControl.TipoEfecto.Circulo_Cerrar, transition.Effect)
                End Sub)
        App.WaitFor(Function() ends = 1)
        ' The corner pixel matches the source once Completed has fired, which shows that the
        ' corners are drawn.
        Assert.Equal(Color.SteelBlue.ToArgb(), App.Run(Function() CType(window.Canvas, Bitmap).GetPixel(0, 0).ToArgb()))
        App.Run(Sub()
                    ' The control is disposed right after a new start. The wait below gives any
                    ' pending ticks time to fire, and Completed must not be raised a second time.
                    transition.Start()
                    transition.Dispose()
                End Sub)
        Threading.Thread.Sleep(600)
        Assert.Equal(1, App.Run(Function() ends))
        App.Run(Sub() window.Dispose())
    End Sub

    ' Needs two files; each image comes in by a transition that completes; keys step, change the speed and close.
    <Fact>
    Public Sub Slideshow_ShowsEachImageWithATransition_StepsAndChangesSpeed()
        Dim a As String = MakeImage("a.png", 40, 30), b As String = MakeImage("b.jpg", 30, 50)
        Dim shows As New List(Of String), canvas As New List(Of Size)
        Dim window As MideBex.PreviewForm = Nothing
        ' The slideshow timer is a private field of the main form, read once through reflection
        ' before the test starts.
        Dim timer As Timer = CType(FormField("refreshTimer").GetValue(Form), Timer)
        ' Key presses go straight to the protected OnKeyDown through reflection. The lambda reads
        ' the variable window each time it is called, so it uses the window found later on.
        Dim press As Action(Of Keys) = Sub(key) GetType(MideBex.PreviewForm).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(window, {New KeyEventArgs(key)})
        ' Each finished transition records the window title and the canvas size, which identify
        ' the image that came in.
        Dim completed As EventHandler = Sub(sender, e)
            shows.Add(window.Text)
            canvas.Add(window.Canvas.Size)
        End Sub
        Try
            App.Run(Sub()
                ListFiles(a)
                Form.miSlideshow.PerformClick()
                ' With only one file listed, the slideshow does not start: the timer stays off and
                ' no PreviewForm is visible.
                Assert.False(timer.Enabled OrElse Application.OpenForms.OfType(Of MideBex.PreviewForm)().Any(Function(f) f.Visible))
                ListFiles(a, b)
                Form.miSlideshow.PerformClick()
                ' The preview window and the transition control are private fields. The handler is
                ' attached only once the slideshow has started them.
                window = CType(FormField("progressInfo").GetValue(Form), MideBex.PreviewForm)
                AddHandler CType(FormField("processor").GetValue(Form), MideBex.ImageTransitionControl).Completed, completed
                For i As Integer = 1 To 60
                    press(Keys.Down)
                Next
                ' Sixty presses of Down leave the interval at 30000 ms.
                Assert.Equal(30000, timer.Interval)
                Assert.True(window.Visible AndAlso window.SlideshowActive AndAlso timer.Enabled)
            End Sub)
            App.WaitFor(Function() shows.Count = 1)
            ' The title has the form "position / count - file name", so "1 / 2 - a.png" means the
            ' first of two.
            Assert.Equal("1 / 2 - a.png", shows(0))
            Assert.Equal(New Size(40, 30), canvas(0))
            App.Run(Sub() press(Keys.Right))
            App.WaitFor(Function() shows.Count = 2)
            Assert.Equal("2 / 2 - b.jpg", shows(1))
            Assert.Equal(New Size(30, 50), canvas(1))
            ' Stepping by hand ends the automatic slideshow: SlideshowActive turns off and the
            ' timer stops.
            Assert.False(App.Run(Function() window.SlideshowActive OrElse timer.Enabled))
            App.Run(Sub() press(Keys.Left))
            App.WaitFor(Function() shows.Count = 3)
            Assert.Equal("1 / 2 - a.png", shows(2))
            App.Run(Sub()
                For i As Integer = 1 To 70
                    press(Keys.Up)
                Next
                ' Seventy presses of Up leave the interval at 600 ms.
                Assert.Equal(600, timer.Interval)
                ' Escape hides the window and stops the timer.
                press(Keys.Escape)
                Assert.False(window.Visible OrElse timer.Enabled)
            End Sub)
        Finally
            Reset()
        End Try
    End Sub

End Class
