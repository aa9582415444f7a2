Namespace Dialogs

    ' The folder dialog the file list copies selected files to; it keeps the last chosen folder.
    Public Class ListModel
        Public Property SelectedPath As String = ""

        Public Function ShowDialog() As DialogResult
            Using dialog As New FolderBrowserDialog With {.SelectedPath = SelectedPath}
                Dim result As DialogResult = dialog.ShowDialog()
                If result = DialogResult.OK Then SelectedPath = dialog.SelectedPath
                Return result
            End Using
        End Function
    End Class

End Namespace
