Imports System.Threading

' The main window as the start makes it (My.Forms.MainForm), run on its own UI thread with its workspace loaded.
' The evaluation notice stays in force: the fixture waits its five seconds out and answers "Not Now".
Public Class AppFixture
    Implements IDisposable

    Public Form As ӟ.MainForm

    Public Sub New()
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Dim notice As New System.Windows.Forms.Timer With {.Interval = 300}
                                 AddHandler notice.Tick, Sub() PassNotice()
                                 notice.Start()
                                 Form = My.MyProject.Forms.MainForm
                                 AddHandler Form.Shown, Sub() ready.Set()
                                 Application.Run(Form)
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        If Not ready.WaitOne(120000) Then Throw New TimeoutException("main window did not show")
    End Sub

    Private Shared Sub PassNotice()
        For Each notice As ӟ.EvaluationExpiredForm In Application.OpenForms.OfType(Of ӟ.EvaluationExpiredForm)().ToList()
            If notice.Visible AndAlso notice.OkLink.Enabled Then Click(notice.OkLink)
        Next
    End Sub

    ' Clicks a control as the user does: its Click event runs its handlers.
    Public Shared Sub Click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    ' Calls one of the window's own methods (most are Private), as its buttons and events do.
    Public Function CallForm(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(ӟ.MainForm).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).Invoke(Form, args)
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
