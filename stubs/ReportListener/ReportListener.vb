' Stand-in for the error report server that ErrorReporter posts to (not reachable here): a small HTTP listener on
' this machine that receives each posted report, keeps it and appends it to reports.txt beside it.
Namespace Stubs

    Public Class ReportListener

        Private ReadOnly _listener As New System.Net.HttpListener
        Public ReadOnly Reports As New List(Of String)

        Public Sub New(ByVal prefix As String)
            _listener.Prefixes.Add(prefix)
        End Sub

        Public Sub Start()
            _listener.Start()
            _listener.BeginGetContext(AddressOf Receive, Nothing)
        End Sub

        Public Sub [Stop]()
            _listener.Close()
        End Sub

        Private Sub Receive(ByVal result As IAsyncResult)
            If Not _listener.IsListening Then Return
            Dim context As System.Net.HttpListenerContext = _listener.EndGetContext(result)
            _listener.BeginGetContext(AddressOf Receive, Nothing)
            Using reader As New System.IO.StreamReader(context.Request.InputStream, context.Request.ContentEncoding)
                Dim report As String = reader.ReadToEnd()
                SyncLock Reports
                    Reports.Add(report)
                End SyncLock
                System.IO.File.AppendAllText(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports.txt"), report & Environment.NewLine)
            End Using
            context.Response.StatusCode = 200
            context.Response.Close()
        End Sub

        ' Runs until Enter is pressed: ReportListener.exe [prefix], the prefix of the program's ErrorReportUrl setting.
        Public Shared Sub Main(ByVal args() As String)
            Dim listener As New ReportListener(If(args.Length > 0, args(0), "http://localhost:8765/access/"))
            listener.Start()
            Console.WriteLine("Listening; press Enter to stop.")
            Console.ReadLine()
            listener.Stop()
        End Sub

    End Class

End Namespace
