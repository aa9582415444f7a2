' Fills an about dialog from the assembly's metadata when the form loads, and closes it when OK is
' clicked. The caption and version text come from resource format strings, and two more resource
' strings follow the description.
Namespace Dialogs
Public NotInheritable Class AboutBox

    Public Sub New()
        InitializeComponent()

    End Sub
    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim applicationTitle As String
        ' An empty assembly title falls back to the assembly name without its extension, so the
        ' caption's placeholder still gets a name.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format(My.Resources.About, applicationTitle)
        Me.ProductNameLabel.Text = My.Application.Info.ProductName
        Me.VersionLabel.Text = String.Format(My.Resources.Version, My.Application.Info.Version.ToString)
        Me.CopyrightLabel.Text = My.Application.Info.Copyright
        Me.CompanyNameLabel.Text = My.Application.Info.CompanyName
        Me.DescriptionBox.Text = My.Application.Info.Description
        ' A blank line separates the assembly description from the resource text.
        Me.DescriptionBox.Text &= Environment.NewLine & Environment.NewLine & My.Resources.selvemex
        Me.DescriptionBox.Text &= Environment.NewLine & My.Resources.selvemex1

    End Sub
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
