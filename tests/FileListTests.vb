Imports System.Reflection
<Collection("app")>
Public Class FileListTests
    Private ReadOnly App As AppFixture
    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Public Sub New(ByVal app As AppFixture)
        Me.App = app
    End Sub
    Private Function CallForm(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(ӟ.MainForm).GetMethod(name, Flags).Invoke(App.Form, args)
    End Function
    Private Function FormField(ByVal name As String) As Object
        Return GetType(ӟ.MainForm).GetField(name, Flags).GetValue(App.Form)
    End Function
    Private Sub Log(s As String)
        File.AppendAllText("/tmp/fl/probe.txt", s & vbLf)
    End Sub
    <Fact>
    Public Sub Probe()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "flprobe")
        Directory.CreateDirectory(dir)
        Dim paths As New List(Of String)
        For i As Integer = 0 To 2
            Dim p As String = Path.Combine(dir, "img" & i & ".png")
            Using b As New Bitmap(200 + i * 10, 150)
                b.SetResolution(150, 150)
                b.Save(p, Imaging.ImageFormat.Png)
            End Using
            paths.Add(p)
        Next
        Using img As Image = Image.FromFile(paths(0))
            Log("res " & img.HorizontalResolution)
        End Using
        Dim fi As New FileInfo(paths(0))
        Log("thread " & CType(FormField("workerThread"), Threading.Thread).ThreadState.ToString)
        Try
            Dim im As Image = ӟ.CodecRegistry.GetDecoder(".png").Decoder.Decode(paths(0))
            Log("decoded " & (im Is Nothing))
        Catch ex As Exception
            Log("dec ex " & ex.ToString)
        End Try
        Log("attrs " & fi.Attributes.ToString & " created " & fi.CreationTime & " acc " & fi.LastAccessTime)
        App.Run(Sub()
                    Dim d As New Dictionary(Of Integer, FileInfo)
                    For Each p In paths
                        Dim id As Integer = CInt(CallForm("RegisterFile", New FileInfo(p), ""))
                        d.Add(id, New FileInfo(p))
                    Next
                    CallForm("AddFilesToList", d)
                    Log("items " & App.Form.fileListView.Items.Count & " label " & App.Form.filesCountLabel.Text & " tw " & App.Form.TwelfthButton.Enabled)
                    App.Form.fileListView.Items(0).Selected = True
                    App.Form.fileListView.Items(1).Selected = True
                    Log("active " & (Form.ActiveForm Is App.Form))
                End Sub)
        Threading.Thread.Sleep(1500)
        App.Run(Sub()
                    Dim fc = CType(FormField("fileCache"), Dictionary(Of String, ӟ.CachedEntry))
                    Log("cache " & fc.Count & " jobs " & CType(FormField("pendingJobs"), Queue(Of ӟ.AppState.FileEntry)).Count)
                    For Each k In fc.Keys : Log(k & " " & fc(k).ImageSize.ToString & " " & fc(k).Thumbnail.Size.ToString) : Next
                End Sub)
        Threading.Thread.Sleep(1500)
        App.Run(Sub()
                    Dim fc = CType(FormField("fileCache"), Dictionary(Of String, ӟ.CachedEntry))
                    Log("cache2 " & fc.Count & " jobs " & CType(FormField("pendingJobs"), Queue(Of ӟ.AppState.FileEntry)).Count)
                    App.Form.SortNameButton.PerformClick()
                    App.Form.btnFileorderDescending.PerformClick()
                    Log("order " & String.Join(",", App.Form.fileListView.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(1).Text)))
                    App.Form.SortAscendingButton.PerformClick()
                    Log("order " & String.Join(",", App.Form.fileListView.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(1).Text)))
                    App.Form.btnGroupByDate.PerformClick()
                    Log("groups " & App.Form.fileListView.Groups.Count & " " & App.Form.fileListView.ShowGroups)
                    App.Form.btnGroupByType.PerformClick()
                    Log("groups " & App.Form.fileListView.Groups.Count & " " & App.Form.fileListView.Groups(0).Header)
                    Try
                        App.Form.SelectionButton3.PerformClick()
                        Log("clip " & String.Join(",", Clipboard.GetFileDropList().Cast(Of String)))
                    Catch ex As Exception
                        Log("clip ex " & ex.ToString)
                    End Try
                    Try
                        App.Form.SelectionButton.PerformClick()
                        Log("removed " & App.Form.fileListView.Items.Count & " " & ӟ.AppState.Files.Count & " " & App.Form.filesCountLabel.Text)
                    Catch ex As Exception
                        Log("remove ex " & ex.ToString)
                    End Try
                    Try
                        App.Form.SelectionButton6.PerformClick()
                        Log("open folder ok")
                    Catch ex As Exception
                        Log("folder ex " & ex.ToString)
                    End Try
                    Try
                        App.Form.fileListView.Items(0).Selected = True
                        App.Form.SelectionButton5.PerformClick()
                        Log("open ok")
                    Catch ex As Exception
                        Log("open ex " & ex.ToString)
                    End Try
                    Try
                        My.Computer.FileSystem.CopyFile(paths(0), Path.Combine(dir, "copy.png"), FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
                        Log("copy ok " & File.Exists(Path.Combine(dir, "copy.png")))
                    Catch ex As Exception
                        Log("copy ex " & ex.ToString)
                    End Try
                    CallForm("ClearAll")
                End Sub)
    End Sub
End Class
