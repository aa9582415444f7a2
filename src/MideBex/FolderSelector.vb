Namespace MideBex

    ' Picks a folder: a path box, a browse button that opens a folder dialog, and an "include subfolders" check box.
    Public Class FolderSelector
        Inherits UserControl

        ''' <summary>
        ''' The child controls are created as field initializers, so the constructor can read their
        ''' default sizes when laying out the row.
        ''' </summary>
        Private ReadOnly PathBox As New TextBox With {.Dock = DockStyle.Fill}
        Private ReadOnly BrowseButton As New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 30}
        Private ReadOnly SubfoldersCheck As New CheckBox With {.Text = "Include subfolders", .Dock = DockStyle.Bottom}

        Public Sub New()
            ' The row takes the taller of the text box height and the button's preferred height,
            ' so neither control is clipped.
            Dim pathRow As New Panel With {.Dock = DockStyle.Top, .Height = Math.Max(PathBox.Height, BrowseButton.PreferredSize.Height)}
            pathRow.Controls.Add(PathBox)
            pathRow.Controls.Add(BrowseButton)
            Controls.Add(SubfoldersCheck)
            Controls.Add(pathRow)
            ' Sized to hold exactly the path row plus the check box.
            Height = pathRow.Height + SubfoldersCheck.Height
            AddHandler BrowseButton.Click, AddressOf Browse
        End Sub

        Public Property FolderPath As String
            Get
                Return PathBox.Text
            End Get
            Set(ByVal value As String)
                PathBox.Text = value
            End Set
        End Property

        Public Property IncludeSubfolders As Boolean
            Get
                Return SubfoldersCheck.Checked
            End Get
            Set(ByVal value As Boolean)
                SubfoldersCheck.Checked = value
            End Set
        End Property

        ''' <summary>
        ''' The dialog starts at whatever path is typed, and the path is replaced only on OK.
        ''' Passing Me makes the control's window the dialog's owner.
        ''' </summary>
        Private Sub Browse(ByVal sender As Object, ByVal e As EventArgs)
            Using dialog As New FolderBrowserDialog With {.SelectedPath = FolderPath}
                If dialog.ShowDialog(Me) = DialogResult.OK Then FolderPath = dialog.SelectedPath
            End Using
        End Sub
    End Class

End Namespace
