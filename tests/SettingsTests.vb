Imports System.Reflection

' Settings kept in My.Settings, the tips bar, help links, about box and update dialog, the error report.
<Collection("app")>
Public Class SettingsTests

    Private ReadOnly App As AppFixture

    Public Sub New(ByVal app As AppFixture)
        Me.App = app
    End Sub

    ''' <summary>
    ''' This is the main form that the shared fixture created.
    ''' </summary>
    Private ReadOnly Property F As MideBex.MainForm
        Get
            Return App.Form
        End Get
    End Property

    ' The settings buttons write AppState and My.Settings to disk; the next start (LoadSettingsToMenu) reads them back.
    <Fact>
    Public Sub SettingsButtons_AreSavedAndComeBackAtTheNextStart()
        ' The four saved values are kept so that the Finally block can put each one back as it
        ' was.
        Dim before() As Object = {My.Settings.ProcContinueOnError, My.Settings.ProcNotInUseActions, My.Settings.UIImageTips, My.Settings.BGColor}
        App.Run(Sub()
                    F.btnContinueWithErrors.PerformClick()
                    F.ButtonItem7.PerformClick()
                    F.btnLinkImages.PerformClick()
                    F.btnToggleBackgroundColor.SelectedColor = Color.Tomato
                    ' The colour handler is called directly, with the colour button as its sender.
                    App.CallForm("OnBackColorChanged", F.btnToggleBackgroundColor, EventArgs.Empty)
                End Sub)
        ' The expected values are the first three flags inverted and the colour Tomato, compared
        ' by position below.
        Dim toggled() As Object = {Not CBool(before(0)), Not CBool(before(1)), Not CBool(before(2)), Color.Tomato}
        Try
            ' Reload drops the values held in memory and reads the saved file, so the assertions
            ' below prove the buttons really wrote to disk.
            My.Settings.Reload()
            ' The values held in memory are set back to the old ones, and the colour is emptied,
            ' so only LoadSettingsToMenu can bring back the toggled values.
            MideBex.AppState.ShowFileNames = CBool(before(0))
            MideBex.AppState.ConfirmDelete = CBool(before(1))
            MideBex.AppState.ShowThumbnails = CBool(before(2))
            F.btnToggleBackgroundColor.SelectedColor = Color.Empty
            App.Run(Sub() App.CallForm("LoadSettingsToMenu"))
            Assert.Equal(toggled, New Object() {My.Settings.ProcContinueOnError, My.Settings.ProcNotInUseActions, My.Settings.UIImageTips, My.Settings.BGColor})
            Assert.Equal(toggled, New Object() {MideBex.AppState.ShowFileNames, MideBex.AppState.ConfirmDelete, MideBex.AppState.ShowThumbnails, MideBex.AppState.BackgroundColor})
            ' One expected array is compared with the saved settings, with AppState and with the
            ' controls, so all three have to agree position by position.
            Assert.Equal(toggled, App.Run(Function() New Object() {F.btnContinueWithErrors.Checked, F.ButtonItem7.Checked, F.btnLinkImages.Checked, F.btnToggleBackgroundColor.SelectedColor}))
        Finally
            App.Run(Sub()
                        ' Clicking each toggle button again inverts it back, and the old colour is
                        ' set and handled the same way as the new one.
                        F.btnContinueWithErrors.PerformClick()
                        F.ButtonItem7.PerformClick()
                        F.btnLinkImages.PerformClick()
                        F.btnToggleBackgroundColor.SelectedColor = CType(before(3), Color)
                        App.CallForm("OnBackColorChanged", F.btnToggleBackgroundColor, EventArgs.Empty)
                    End Sub)
        End Try
    End Sub

    ' The ribbon tab hands its section's tips to the bar; next and previous go round past both ends; close hides the
    ' bar, which stays hidden (My.Settings.ShowTips) until the "Show tips bar" box brings it back.
    <Fact>
    Public Sub TipsBar_CyclesPastBothEnds_CloseHidesItAndIsKept()
        Dim section() As String = Startup.StartupModule.Sections(1)
        ' Section 1 is replaced with three known tips. The old array is kept and put back in the
        ' Finally block.
        Startup.StartupModule.Sections(1) = {"one", "two", "three"}
        Try
            Dim shown As List(Of String) = App.Run(Function()
                                                       F.RibbonBar2.SelectedRibbonTabItem = F.rtiHome
                                                       ' Next is clicked until "one" is showing, so the
                                                       ' cycle below starts from a known tip.
                                                       Do Until F.TipBar.TipLabel.Text = "one"
                                                           F.TipBar.NextButton.PerformClick()
                                                       Loop
                                                       Dim seen As New List(Of String)
                                                       ' Previous from "one" wraps round to "three", and
                                                       ' three clicks of Next then give "one", "two" and
                                                       ' "three".
                                                       For Each button As DevComponents.DotNetBar.ButtonItem In {F.TipBar.PrevButton, F.TipBar.NextButton, F.TipBar.NextButton, F.TipBar.NextButton}
                                                           button.PerformClick()
                                                           seen.Add(F.TipBar.TipLabel.Text)
                                                       Next
                                                       Return seen
                                                   End Function)
            Assert.Equal({"three", "one", "two", "three"}, shown)
            App.Run(Sub() F.TipBar.CloseButton.PerformClick())
            ' Closing hides the panel, clears the check box and clears the ShowTips setting.
            Assert.Equal({False, False, False}, App.Run(Function() New Boolean() {F.PanelEx7.Visible, F.CheckBox1.Checked, My.Settings.ShowTips}))
            ' Reload reads the setting back from disk, so ShowTips must have been saved as False.
            My.Settings.Reload()
            Assert.False(My.Settings.ShowTips)
            ' Checking the box shows the panel and the bar again and saves ShowTips as True.
            App.Run(Sub() F.CheckBox1.Checked = True)
            Assert.Equal({True, True, True}, App.Run(Function() New Boolean() {F.PanelEx7.Visible, F.TipBar.Visible, My.Settings.ShowTips}))
        Finally
            Startup.StartupModule.Sections(1) = section
            ' The test leaves the ribbon on the File tab.
            App.Run(Sub() F.RibbonBar2.SelectedRibbonTabItem = F.rtiFile)
        End Try
    End Sub

    ' The about box shows the program's version; the update dialog offers its two pages and opens the chosen one.
    <Fact>
    Public Sub AboutBoxAndUpdateDialog_OpenFromTheHelpBar()
        Dim version As String = ""
        ' ClickAndAnswer gives back any exception thrown, so Nothing means the about box opened
        ' and closed cleanly.
        Assert.Null(App.ClickAndAnswer(Of Dialogs.AboutBox)(Sub() F.bhAbout.PerformClick(), Sub(box)
                                                                                            version = box.VersionLabel.Text
                                                                                            AppFixture.Click(box.OkButton)
                                                                                        End Sub))
        Assert.Contains(GetType(MideBex.MainForm).Assembly.GetName().Version.ToString(), version)
        Dim items As Integer
        ' The first of the two items is clicked. The Win32Exception it throws, with
        ' StartupModule.OpenDownloadPage in its stack trace, shows that the click reached that
        ' method.
        Dim thrown As Exception = App.ClickAndAnswer(Of UI.UpdateDialog)(Sub() F.bRequest.PerformClick(), Sub(dialog)
                                                                                                        items = dialog.Items.Count
                                                                                                        AppFixture.Click(dialog.Items(0))
                                                                                                    End Sub)
        Assert.Equal(2, items)
        Assert.IsType(Of ComponentModel.Win32Exception)(thrown)
        Assert.Contains("StartupModule.OpenDownloadPage", thrown.StackTrace)
        ' With no items (the setter takes Nothing) the dialog still shows and closes.
        App.Run(Sub()
                    Using dialog As New UI.UpdateDialog()
                        dialog.Items = Nothing
                        dialog.Show()
                        dialog.Close()
                    End Using
                End Sub)
    End Sub

    ' An unhandled error goes to ErrorReporter.SendErrorReport, which posts its report to the report server that the
    ' ErrorReportUrl setting names (the listener on this machine); the computer id comes from the WMI stand-in.
    <Fact>
    Public Sub UnhandledError_IsPostedToTheReportServer()
        Dim url As String = My.Settings.ErrorReportUrl
        ' The listener prefix is the URL up to and including its last "/", so "a/b/report" gives
        ' "a/b/".
        Dim listener As New Stubs.ReportListener(url.Substring(0, url.LastIndexOf("/"c) + 1))
        listener.Start()
        Try
            Dim unhandled As Exception = Nothing
            ' Throwing and then catching the exception gives it a stack trace, a TargetSite and a
            ' Source for the report to carry.
            Try
                Throw New InvalidOperationException("unhandled")
            Catch ex As Exception
                unhandled = ex
            End Try
            Dim handler As MethodInfo = GetType(My.MyApplication).GetMethod("ReportUnhandledError", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The non-public handler is invoked on the application object through reflection, with
            ' Nothing as its sender.
            handler.Invoke(My.MyProject.Application, {Nothing, New ApplicationServices.UnhandledExceptionEventArgs(True, unhandled)})
            ' Assert.Single requires exactly one posted report.
            Dim report As String = Assert.Single(listener.Reports)
            ' The report's Event line carries the exception's Source, and its Message line carries
            ' the stack trace.
            Assert.Contains("Location: " & unhandled.TargetSite.Name & vbCrLf & "Event: " & unhandled.Source & vbCrLf & "Message: " & unhandled.StackTrace & vbCrLf, report)
            ' The computer id must be 20 uppercase hex digits followed directly by the OS_Full
            ' line.
            Assert.Matches("CID: [0-9A-F]{20}\r\nOS_Full: ", report)
            Dim info As New Devices.ComputerInfo
            Assert.Contains("OS_Full: " & info.OSFullName & vbCrLf & "OS_Ver: " & info.OSVersion & vbCrLf & "Physical_Mem: ", report)
        Finally
            ' The listener is stopped even when an assertion fails.
            listener.Stop()
        End Try
    End Sub

End Class
