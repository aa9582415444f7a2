Imports System.Drawing.Imaging
Imports System.Reflection

' The batch run into the output folder and the HTML gallery export, on image files the tests make.
<Collection("app")>
Public Class BatchTests

    ''' <summary>
    ''' The fixture that owns the running main window. Every read or change of a control below goes
    ''' through its Run, so it executes on the window's own thread.
    ''' </summary>
    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' A new folder for each test, since xUnit builds a new instance of the class per test. The "N"
    ''' format gives a Guid as 32 digits with no dashes, so the name is a plain folder name.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "batchtests-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The continue-on-error state and AppState.ViewMode as they stood before the test. They are
    ''' read once in the constructor so CleanUp can put the shared window back for the tests that
    ''' follow.
    ''' </summary>
    Private ReadOnly ContinueOnError As Boolean
    Private ReadOnly ThreadMode As Integer

    Public Sub New(ByVal app As AppFixture)
        Me.App = app
        ' Creating the "out" subfolder also creates Dir. Source images go into Dir and results
        ' into out.
        Directory.CreateDirectory(Path.Combine(Dir, "out"))
        ' Read through Run because the check button belongs to the window's thread.
        ContinueOnError = app.Run(Function() app.Form.btnContinueWithErrors.Checked)
        ThreadMode = MideBex.AppState.ViewMode
    End Sub

    ''' <summary>
    ''' Looks up a private instance field of MainForm by name. A name that does not match returns
    ''' Nothing, and the later SetValue or GetValue then throws.
    ''' </summary>
    Private Function FormField(ByVal name As String) As FieldInfo
        Return GetType(MideBex.MainForm).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>
    ''' Each image is one flat colour, so only its size and its format matter to the assertions that
    ''' read it back.
    ''' </summary>
    Private Function MakeImage(ByVal name As String, ByVal width As Integer, ByVal height As Integer, ByVal format As ImageFormat) As String
        Dim file As String = Path.Combine(Dir, name)
        Using picture As New Bitmap(width, height), g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.SeaGreen)
            picture.Save(file, format)
        End Using
        Return file
    End Function

    ' The files join the list as a scan adds them; the sequence gets one resize step; continue on error and threads as given.
    Private Sub Prepare(ByVal files As String(), ByVal threadButton As DevComponents.DotNetBar.ButtonItem, ByVal continueOnError As Boolean)
        ' All steps share one Run, so the list, the action sequence and the buttons change
        ' together on the window's thread.
        App.Run(Sub()
                    App.CallForm("ClearAll")
                    Dim added As New Dictionary(Of Integer, FileInfo)
                    For Each file As String In files
                        ' The returned id is the dictionary key, with no check for -1 as
                        ' FileListTests.AddToList has. The paths passed must therefore be
                        ' distinct, because two equal keys would make Dictionary.Add throw.
                        added.Add(CInt(App.CallForm("RegisterFile", New FileInfo(file), "")), New FileInfo(file))
                    Next
                    App.CallForm("AddFilesToList", added)
                    ' With KeepAspect off, every output is exactly 32x24 whatever the source
                    ' shape. Sources of 60x40, 50x50 and 80x20 all come out at that size.
                    Dim resize As New Actions.ResizeAction With {.Options = New Actions.ResizeOptions With {.Width = 32, .Height = 24, .KeepAspect = False}}
                    App.CallForm("AddAction", resize, True)
                    threadButton.PerformClick()
                    ' Clicking toggles the button, so it is clicked only when its state differs
                    ' from the one wanted.
                    If App.Form.btnContinueWithErrors.Checked <> continueOnError Then App.Form.btnContinueWithErrors.PerformClick()
                End Sub)
    End Sub

    ''' <summary>
    ''' Undoes everything Prepare and the tests change: the list, the sequence, the naming and
    ''' encoder choices, the continue-on-error state and the thread button.
    ''' </summary>
    Private Sub CleanUp()
        App.Run(Sub()
                    App.CallForm("ClearAll")
                    App.CallForm("ClearActions")
                    App.Form.keepNameCheck.Checked = True
                    App.Form.OutputEncoderComboBox.SelectedIndex = 0
                    If App.Form.btnContinueWithErrors.Checked <> ContinueOnError Then App.Form.btnContinueWithErrors.PerformClick()
                    Dim threadButtons() As DevComponents.DotNetBar.ButtonItem = {App.Form.btnProcessThreadsNList, App.Form.btnProcessThreads2, App.Form.btnProcessThreads4, App.Form.btnProcessThreadsNMax}
                    ' Maps the saved mode to one of the four thread buttons, clamped to the range
                    ' 1 to 4. A mode of 0 becomes 1, which is index 0, btnProcessThreadsNList. A
                    ' mode of 7 becomes 4, which is index 3, btnProcessThreadsNMax.
                    threadButtons(Math.Min(Math.Max(ThreadMode, 1), 4) - 1).PerformClick()
                End Sub)
        ' The recursive delete removes the sources and the outputs together.
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>
    ''' Status and summary texts are compared with what UnpackString returns for an id, never with
    ''' literal text.
    ''' </summary>
    Private Shared Function P(ByVal id As Integer) As String
        Return Helpers.StringLookup.UnpackString("", id)
    End Function

    <Fact>
    Public Sub BatchRun_WritesEveryFileThroughTheSequenceWithTheChosenEncoderAndNewNames()
        ' Three files of different shapes and formats, processed by two threads with continue on
        ' error set.
        Prepare({MakeImage("a.png", 60, 40, ImageFormat.Png), MakeImage("b.jpg", 50, 50, ImageFormat.Jpeg), MakeImage("c.png", 80, 20, ImageFormat.Png)}, App.Form.btnProcessThreads2, True)
        Dim out As String = Path.Combine(Dir, "out")
        Try
            ' The encoder is chosen before the tab click, so the page that PanelEx3 holds
            ' afterwards can be checked as the JPEG options page.
            Dim optionsPage As Control = App.Run(Function()
                                                     ' FindIndex returns -1 when no item starts with
                                                     ' "JPEG". Setting SelectedIndex to -1 clears the
                                                     ' selection, and the type assertion that follows
                                                     ' would then fail.
                                                     App.Form.OutputEncoderComboBox.SelectedIndex = App.Form.OutputEncoderComboBox.Items.Cast(Of Object)().ToList().FindIndex(Function(item) CStr(item).StartsWith("JPEG"))
                                                     App.Form.PreviewView.FolderPath = out
                                                     App.Form.nameNewCheck.Checked = True
                                                     ' The assertion below expects the two # signs to
                                                     ' become a two-digit counter from 01, which gives
                                                     ' pic_01 to pic_03.
                                                     App.Form.uteNameNew.Text = "pic_##"
                                                     App.Form.SuperTabItem4.PerformClick()
                                                     Return App.Form.PanelEx3.Controls(0)
                                                 End Function)
            Assert.IsType(Of Formats.JpegOptionsPage)(optionsPage)
            ' WaitFor polls every 50 ms for up to 60 seconds until the status reads the completed
            ' text.
            App.WaitFor(Function() App.Form.statusLabel.Text = P(145618038))
            ' Sorted because GetFiles gives no fixed order, and two threads can finish the files
            ' in any order.
            Assert.Equal({"pic_01.jpg", "pic_02.jpg", "pic_03.jpg"}, Directory.GetFiles(out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            For Each written As String In Directory.GetFiles(out)
                ' The Using releases each file before CleanUp deletes the folder.
                Using picture As Image = Image.FromFile(written)
                    Assert.Equal(New Size(32, 24), picture.Size)
                    ' RawFormat reflects the encoded content, not the extension, so this checks
                    ' the encoder that was actually used.
                    Assert.Equal(ImageFormat.Jpeg.Guid, picture.RawFormat.Guid)
                End Using
            Next
            App.Run(Sub()
                        ' One log row per file, with cell 3 holding the outcome of each.
                        Assert.Equal(3, App.Form.logTableModel.Rows.Count)
                        Assert.All(App.Form.logTableModel.Rows, Sub(row) Assert.Equal("Done", row.Cells(3).Text))
                        Assert.Contains(P(2072647406) & "3", App.Form.TextBoxX4.Text)
                        Assert.True(App.Form.rtiFile.Enabled)
                    End Sub)
        Finally
            ' In Finally, so the shared window is restored even when an assertion fails.
            CleanUp()
        End Try
    End Sub

    ' A file that cannot be decoded: with continue on error the others are written under their original names (own
    ' format: the default encoder, as the hidden extension prefix never matches); without it the run stops there.
    <Fact>
    Public Sub BatchRun_BadFileIsSkippedWithContinueOnErrorAndStopsTheRunWithout()
        ' Text content under a .png name, so decoding that file fails.
        File.WriteAllText(Path.Combine(Dir, "b_bad.png"), "not an image")
        ' The bad file sits second, so in both passes its log row is row 1.
        Dim files As String() = {MakeImage("a_good.png", 60, 40, ImageFormat.Png), Path.Combine(Dir, "b_bad.png"), MakeImage("c_good.bmp", 30, 30, ImageFormat.Bmp)}
        Dim out As String = Path.Combine(Dir, "out")
        Try
            ' The same three files run twice, first with continue on error and then without it.
            For Each continueOnError As Boolean In {True, False}
                Prepare(files, App.Form.btnProcessThreadsNList, continueOnError)
                ' Outputs of the first pass are removed, so the second pass is judged on its own
                ' files alone.
                For Each old As String In Directory.GetFiles(out)
                    File.Delete(old)
                Next
                App.Run(Sub()
                            App.Form.PreviewView.FolderPath = out
                            App.Form.SuperTabItem4.PerformClick()
                        End Sub)
                ' A run that completes and a run that stops set different status texts.
                App.WaitFor(Function() App.Form.statusLabel.Text = P(If(continueOnError, 145618038, 1305337432)))
                ' A half-second pause before reading the progress bar, which is expected back at 0
                ' once the run has ended either way.
                Threading.Thread.Sleep(500)
                Assert.Equal(0, App.Run(Function() App.Form.StatusProgressBar.Value))
                Dim written As String() = Directory.GetFiles(out).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
                ' c_good.bmp comes out as c_good.png, so the output extension follows the encoder,
                ' not the source. Without continue on error, only the file listed before the bad
                ' one is written.
                Assert.Equal(If(continueOnError, {"a_good.png", "c_good.png"}, {"a_good.png"}), written)
                Using picture As Image = Image.FromFile(Path.Combine(out, "a_good.png"))
                    Assert.Equal(ImageFormat.Png.Guid, picture.RawFormat.Guid)
                End Using
                Assert.Equal("Cannot decode b_bad.png", App.Run(Function() App.Form.logTableModel.Rows(1).Cells(3).Text))
                ' Prepare adds a new resize step on each pass, so the sequence is cleared here.
                ' Otherwise the second pass would resize twice.
                App.Run(Sub() App.CallForm("ClearActions"))
            Next
        Finally
            CleanUp()
        End Try
    End Sub

    ' The gallery button: images and thumbnails through the sequence, a page per image and the pages of rows x columns; a
    ' file that cannot be decoded gets no entry. Its file names are made of hidden strings: what the code makes of the placeholders.
    <Fact>
    Public Sub Gallery_WritesImagesThumbnailsAndPages()
        ' The bad file comes last, so the three good images keep indexes 0 to 2.
        File.WriteAllText(Path.Combine(Dir, "d_bad.png"), "not an image")
        Prepare({MakeImage("a.png", 60, 40, ImageFormat.Png), MakeImage("b.jpg", 50, 50, ImageFormat.Jpeg), MakeImage("c.png", 80, 20, ImageFormat.Png), Path.Combine(Dir, "d_bad.png")}, App.Form.btnProcessThreads2, True)
        ' The trailing separator is needed because every expected path below is built by joining
        ' folder and name as strings.
        Dim folder As String = Path.Combine(Dir, "out") & Path.DirectorySeparatorChar
        Try
            App.Run(Sub()
                        App.Form.tgTitle.Text = "Holiday"
                        ' One row by two columns gives two entries a page. Three images then fill
                        ' pages 1 and 2, and page 3 is expected not to exist.
                        App.Form.gRows.Value = 1
                        App.Form.gCols.Value = 2
                        ' A 16x16 bound on a 32x24 image gives 16x12 when the aspect is kept,
                        ' which is the thumbnail size asserted below.
                        App.Form.tbWidth.Value = 16
                        App.Form.tbHeight.Value = 16
                        App.Form.cbgtbType.SelectedIndex = 2
                        App.Form.SaveFormatComboBox.SelectedIndex = App.Form.SaveFormatComboBox.Items.Cast(Of Object)().ToList().FindIndex(Function(item) CStr(item).StartsWith("BMP"))
                        App.Form.fbGallery.FolderPath = folder
                        ' With a page per image, pages numbered 1 to 3 are expected, one for each
                        ' good image.
                        App.Form.cbgPageForImage.Checked = True
                        App.Form.sp1.PerformClick()
                    End Sub)
            ' The gallery run reports completion with this literal text, not with an unpacked
            ' string.
            App.WaitFor(Function() App.Form.statusLabel.Text = "Procesing Complete.")
            For index As Integer = 0 To 2
                ' Images and thumbnails are numbered from 0, while the per-image pages are
                ' numbered from 1.
                Using picture As Image = Image.FromFile(folder & P(791774984) & P(1635879693) & index & ".bmp"), thumb As Image = Image.FromFile(folder & P(1272386100) & P(1834555716) & index & ".png")
                    Assert.Equal(New Size(32, 24), picture.Size)
                    Assert.Equal(ImageFormat.Bmp.Guid, picture.RawFormat.Guid)
                    Assert.Equal(New Size(16, 12), thumb.Size)
                    Assert.Equal(ImageFormat.Png.Guid, thumb.RawFormat.Guid)
                End Using
                Assert.True(File.Exists(folder & P(470240874) & (index + 1) & P(1642092012)))
            Next
            Dim page1 As String = File.ReadAllText(folder & P(1159463156) & "1" & P(987350345))
            ' Page 1 is expected to contain the title and its page number.
            Assert.Contains(P(1464602360) & "Holiday" & P(1267871659) & "1", page1)
            Assert.True(File.Exists(folder & P(1159463156) & "2" & P(987350345)))
            Assert.False(File.Exists(folder & P(1159463156) & "3" & P(987350345)))
            ' The undecodable file produces no fourth image page.
            Assert.False(File.Exists(folder & P(470240874) & "4" & P(1642092012)))
            Assert.Contains("Files  Complete: 3", App.Run(Function() App.Form.TitleTextBox.Text))
        Finally
            CleanUp()
        End Try
    End Sub

    ' The page count rule: items fill pages of rows x columns; a full last page adds no empty one.
    <Fact>
    Public Sub WriteExportFiles_FullPagesMakeNoExtraPage()
        Dim folder As String = Path.Combine(Dir, "out") & Path.DirectorySeparatorChar
        Try
            App.Run(Sub()
                        ' Settings are written straight into the field, so the export runs without
                        ' the gallery controls. With 2 and 2 set, a page holds 2x2 = 4 entries.
                        FormField("currentSettings").SetValue(App.Form, New MideBex.AppState.ViewSettings With {.Title = "", .ExportFolder = folder, .moi_cot_bang_bao_nhieu_dong = 2, .moi_trang_bang_bao_nhieu_cot = 2})
                        ' The form's own list object is used by reference. It is filled with four
                        ' keys and emptied again after the export, so later tests see it empty.
                        Dim keys As List(Of MideBex.AppState.SortKey) = CType(FormField("sortKeys").GetValue(App.Form), List(Of MideBex.AppState.SortKey))
                        keys.Clear()
                        For rank As Integer = 1 To 4
                            keys.Add(New MideBex.AppState.SortKey With {.PrimaryKey = "p" & rank, .SecondaryKey = "s" & rank, .TertiaryKey = "t" & rank, .Label = "", .Rank = rank})
                        Next
                        App.CallForm("WriteExportFiles")
                        keys.Clear()
                    End Sub)
            ' Four keys exactly fill one 2x2 page, so only page 1 is written and no empty page
            ' follows.
            Assert.Equal(1, Directory.GetFiles(folder).Length)
            Assert.True(File.Exists(folder & P(1159463156) & "1" & P(987350345)))
        Finally
            ' Only the folder is removed, since no window control was changed and CleanUp is not
            ' needed.
            Directory.Delete(Dir, True)
        End Try
    End Sub

End Class
