Namespace Dialogs

    ' The open file dialog the main form keeps: it remembers its settings and, after OK, the chosen files.
    Public Class OpenDialog
        ''' <summary>
        ''' Starts as an empty array, so Files gives an empty list rather than Nothing until a
        ''' dialog closes with OK.
        ''' </summary>
        Private _files As String() = New String() {}

        Public Property Filter As String = ""
        Public Property FilterIndex As Integer = 1
        Public Property InitialDirectory As String = ""
        Public Property Multiselect As Boolean
        Public Property Title As String = ""
        Public Property FileName As String = ""

        Public ReadOnly Property Files As String()
            Get
                Return _files
            End Get
        End Property

        ''' <summary>
        ''' Each call builds a new OpenFileDialog from the stored settings and disposes it on
        ''' return. Settings changed between calls therefore apply to the next call. On Cancel,
        ''' FileName and Files keep what the last OK left in them.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            Using dialog As New OpenFileDialog With {.Filter = Filter, .FilterIndex = FilterIndex, .InitialDirectory = InitialDirectory,
                                                     .Multiselect = Multiselect, .Title = Title, .FileName = FileName}
                Dim result As DialogResult = dialog.ShowDialog()
                If result = DialogResult.OK Then
                    ' Writing the chosen name back means the next call opens on the last picked
                    ' file.
                    FileName = dialog.FileName
                    _files = dialog.FileNames
                End If
                Return result
            End Using
        End Function
    End Class

End Namespace
