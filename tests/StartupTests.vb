' The tips sections that the start reads from alphabet.lst beside the exe.
<Collection("app")>
Public Class StartupTests

    <Fact>
    Public Sub LoadSections_ReadsAlphabetListAndFallsBackWithoutIt()
        Dim listFile As String = Path.Combine(Application.StartupPath, "alphabet.lst")
        ' The first character picks the section: 1, 2 and 3 go to sections 0 to 2, 9 goes to
        ' section 3, and "x" goes to section 0. In each case that character is removed, and the
        ' blank line is skipped.
        File.WriteAllLines(listFile, {"1first tip", "1second tip", "", "2files tip", "3actions tip", "9run tip", "xplain"})
        Try
            Startup.StartupModule.LoadSections()
            Assert.Equal({"first tip", "second tip", "plain"}, Startup.StartupModule.Sections(0))
            Assert.Equal({"files tip"}, Startup.StartupModule.Sections(1))
            Assert.Equal({"actions tip"}, Startup.StartupModule.Sections(2))
            Assert.Equal({"run tip"}, Startup.StartupModule.Sections(3))
        Finally
            File.Delete(listFile)
        End Try
        ' Once the file is deleted, loading gives section 1 the single fallback tip "A" and still
        ' makes four sections.
        Startup.StartupModule.LoadSections()
        Assert.Equal({"A"}, Startup.StartupModule.Sections(1))
        Assert.Equal(4, Startup.StartupModule.Sections.Length)
    End Sub

End Class
