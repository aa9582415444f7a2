Namespace Dialogs

    ' The save file dialog the main form keeps: it remembers its settings and, after OK, the chosen file.
    Public Class SaveDialog
        Public Property Filter As String = ""
        Public Property FilterIndex As Integer = 1
        Public Property InitialDirectory As String = ""
        Public Property Title As String = ""
        Public Property FileName As String = ""
        ''' <summary>
        ''' Both flags start True and are copied into every dialog this class builds.
        ''' </summary>
        Public Property AddExtension As Boolean = True
        Public Property OverwritePrompt As Boolean = True

        ''' <summary>
        ''' A fresh SaveFileDialog is built from these settings on each call and disposed before
        ''' returning. Only FileName is written back, and only on OK, so a cancelled dialog leaves
        ''' the previous choice in place.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            Using dialog As New SaveFileDialog With {.Filter = Filter, .FilterIndex = FilterIndex, .InitialDirectory = InitialDirectory, .Title = Title,
                                                     .FileName = FileName, .AddExtension = AddExtension, .OverwritePrompt = OverwritePrompt}
                Dim result As DialogResult = dialog.ShowDialog()
                ' The stored FileName seeds the next call, so the dialog reopens on the last saved
                ' name.
                If result = DialogResult.OK Then FileName = dialog.FileName
                Return result
            End Using
        End Function
    End Class

End Namespace
