Imports System.Threading

' The program started as its start runs it (My.MyApplication: visual styles, splash, then My.Forms.MainForm), on its own UI
' thread. The evaluation notice stays in force: it shows at every start, and the fixture answers "Not Now" once that link is
' enabled (with no window manager the notice is never activated, so its five-second wait does not run) and notes that it did.
Public Class AppFixture
    Implements IDisposable

    Public Form As MideBex.MainForm
    Public NoticeAnswered As Boolean
    ' The first ribbon tab's tips and the tip on the tips bar when the main window showed.
    Public FirstTabTips() As String
    Public TipAtStart As String

    Public Sub New()
        ' A native (not .NET) library beside the program, where the start looks for plug-ins; it passes over it.
        IO.File.Copy("/usr/lib/libMonoPosixHelper.so", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "native.dll"), True)
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Dim notice As New System.Windows.Forms.Timer With {.Interval = 300}
                                 AddHandler notice.Tick, AddressOf PassNotice
                                 notice.Start()
                                 Form = My.MyProject.Forms.MainForm
                                 AddHandler Form.Shown, Sub()
                                                            FirstTabTips = Startup.StartupModule.Sections(0)
                                                            TipAtStart = Form.TipBar.TipLabel.Text
                                                            ready.Set()
                                                        End Sub
                                 My.MyProject.Application.Run(New String() {})
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not ready.WaitOne(120000) Then Throw New TimeoutException("main window did not show")
    End Sub

    Private Sub PassNotice(ByVal sender As Object, ByVal e As EventArgs)
        For Each notice As MideBex.EvaluationExpiredForm In Application.OpenForms.OfType(Of MideBex.EvaluationExpiredForm)().ToList()
            If notice.Visible AndAlso notice.OkLink.Enabled Then
                Click(notice.OkLink)
                NoticeAnswered = True
            End If
        Next
    End Sub

    ' Clicks a control as the user does: its Click event runs its handlers.
    Public Shared Sub Click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ' Calls one of the window's own methods (most are Private), as its buttons and events do.
    Public Function CallForm(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(MideBex.MainForm).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).Invoke(Form, args)
    End Function

    ' Waits, a minute at most, until done holds on the window's thread.
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(60)
        Do Until Run(done)
            If Now > until Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Sub

    ' Clicks on the window's thread something that opens a modal box, lets answer() work the box once it shows, and hands back
    ' what the click threw after the box closed (Nothing if it threw nothing).
    Public Function ClickAndAnswer(Of T As Form)(ByVal click As Action, ByVal answer As Action(Of T)) As Exception
        Dim pending As IAsyncResult = Form.BeginInvoke(click)
        Dim box As T = Nothing
        For tries As Integer = 1 To 100
            Threading.Thread.Sleep(100)
            box = Run(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(b) b.Visible))
            If box IsNot Nothing Then Exit For
        Next
        If box IsNot Nothing Then Run(Sub() answer(box))
        Try
            Form.EndInvoke(pending)
        Catch ex As Exception
            Return Innermost(ex)
        End Try
        Return Nothing
    End Function

    Public Shared Function Innermost(ByVal ex As Exception) As Exception
        Do While TypeOf ex Is Reflection.TargetInvocationException AndAlso ex.InnerException IsNot Nothing
            ex = ex.InnerException
        Loop
        Return ex
    End Function

    ' Runs work on the window's thread and hands back its result.
    Public Function Run(Of T)(ByVal work As Func(Of T)) As T
        Return CType(Form.Invoke(work), T)
    End Function

    Public Sub Run(ByVal work As Action)
        Form.Invoke(work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Form.Close())
    End Sub

End Class

<CollectionDefinition("app")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
