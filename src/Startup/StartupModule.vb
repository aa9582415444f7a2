' Reads an optional list file beside the executable into the four string groups held in Sections.
' Other helpers open web pages or start a program through the shell, send status text to the
' splash form, show a message dialog over the main form, and exit. LoadSections must run before
' Sections is read, because until then its four slots hold no arrays.
Namespace Startup
Module StartupModule

    Friend Const ProjectUrl As String = "http://www.batchimageprocessor.com/"

    ''' <summary>
    ''' Four groups, indexes 0 to 3, each replaced by LoadSections.
    ''' </summary>
    Friend Sections(3)() As String

    Friend Sub LoadSections()

        Dim letters(3) As List(Of String)
        Dim stream As IO.FileStream

        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\alphabet.lst") Then
            stream = New IO.FileStream(Application.StartupPath & "\alphabet.lst", IO.FileMode.Open, IO.FileAccess.Read)
        Else
            ' Without the file, every group gets one built-in entry.
            Sections = New String()() {New String() {" "}, New String() {"A"}, New String() {"B"}, New String() {"G"}}
            Exit Sub
        End If

        Dim reader As New IO.StreamReader(stream)

        Dim n As String
        Dim cur As Integer

        For i As Integer = 0 To letters.Length - 1
            letters(i) = New List(Of String)
        Next

        While Not reader.EndOfStream

            n = reader.ReadLine
            If n <> "" Then

                ' A leading digit d selects group d - 1, so "2Foo" lands in group 1; any other
                ' first character picks group 0.
                If Integer.TryParse(n(0), cur) Then
                    cur -= 1
                Else
                    cur = 0
                End If

                ' Digits above 4 fall into the last group, so "9x" goes to group 3.
                If cur > 3 Then
                    cur = 3
                End If

                ' The first character is always dropped, so "Hello" stores "ello" in group 0, and
                ' a one-character line adds nothing.
                If n.Length > 1 Then
                    letters(cur).Add(n.Substring(1))
                End If

            End If

        End While

        reader.Close()
        stream.Close()

        For i As Integer = 0 To letters.Length - 1
            ' A group with no lines becomes a zero-length array.
            ReDim Sections(i)(0 To letters(i).Count - 1)
            For j As Integer = 0 To letters(i).Count - 1
                Sections(i)(j) = letters(i)(j)
            Next
        Next

    End Sub

    Friend Sub OpenPurchasePage()
        ' The purchase, support, forum and item pages add the GetBaseUrl value as the rlang query
        ' parameter.
        Process.Start("http://www.vallemex.com/download.aspx?rlang=" & GetBaseUrl())
    End Sub

    Friend Sub OpenSupportPage()
        Process.Start("http://www.batchimageprocessor.com/help/main.html" & "?rlang=" & GetBaseUrl())
    End Sub

    Friend Function GetBaseUrl() As String
        Return "2"
    End Function

    Friend Sub OpenForumPage()
        Process.Start("http://www.batchimageprocessor.com/about.html" & "?rlang=" & GetBaseUrl())
    End Sub

    Friend Sub OpenStartupFolder()
        Process.Start("splash.exe", Application.StartupPath & "\Update.exe")
    End Sub

    Friend Sub ShowStatusMessage(ByVal message As String)
        ' SetStatus re-invokes itself on the form's thread, so callers may run on a worker thread.
        My.Forms.Splash.SetStatus(message)
    End Sub

    Friend Sub OpenContactPage()
        Process.Start("http://www.batchimageprocessor.com/gallery.html")
    End Sub

    Friend Sub OpenItemPage(ByVal i As Integer)
        Process.Start("http://www.batchimageprocessor.com/tasks/click.html?c=" & i & "&rlang=" & GetBaseUrl())
    End Sub

    Friend Sub OpenDownloadPage()
        Process.Start("http://imageresizer.ellera.com/#downloadSecLink")
    End Sub

    Friend Sub OpenUpdatePage()
        Process.Start("http://www.batchimageprocessor.com/recordings/")
    End Sub

    Friend Sub OpenLink(ByVal page As String, Optional ByVal value As String = "0")
        Process.Start(ProjectUrl & "tasks/" & page)
    End Sub

    Friend Sub ShowMessage(ByVal text As String, ByVal title As String, ByVal msg As String)
        ' The text is set before the modal dialog opens, owned by the main form.
        My.Forms.EvaluationExpiredForm.SetMessage(text, title, msg)
        My.Forms.EvaluationExpiredForm.ShowDialog(My.Forms.MainForm)
    End Sub

    Friend Sub ExitApplication()
        Application.Exit()
    End Sub

End Module
End Namespace
