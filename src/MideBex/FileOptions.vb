Namespace MideBex

    ' The folder search criteria: the scan panel's inputs are copied in here and back. Comparers keep the chosen
    ' index of their combo box; dates start at today (the date inputs take no earlier default) and attributes at "either".
    Public Class FileOptions
        Public Property Folder As String = ""
        Public Property Subfolders As Boolean
        Public Property FileName As String = ""
        Public Property FileType As String = ""

        Public Property Size As Boolean
        Public Property SizeComparer As Integer
        Public Property SizeType As Integer
        Public Property SizeValue As Integer
        Public Property Width As Boolean
        Public Property WidthComparer As Integer
        Public Property WidthValue As Integer
        Public Property Height As Boolean
        Public Property HeightComparer As Integer
        Public Property HeightValue As Integer
        Public Property Resolution As Boolean
        Public Property ResolutionComparer As Integer
        Public Property ResolutionValue As Integer

        Public Property CreatedDate As Boolean
        Public Property CreatedDateComparer As Integer
        Public Property CreatedDateValue As Date = Date.Today
        Public Property ModifiedDate As Boolean
        Public Property ModifiedDateComparer As Integer
        Public Property ModifiedDateValue As Date = Date.Today
        Public Property AccessedDate As Boolean
        Public Property AccessedDateComparer As Integer
        Public Property AccessedDateValue As Date = Date.Today

        Public Property ArchivedAttribute As CheckState = CheckState.Indeterminate
        Public Property HiddenAttribute As CheckState = CheckState.Indeterminate
        Public Property ReadOnlyAttribute As CheckState = CheckState.Indeterminate
        Public Property SystemAttribute As CheckState = CheckState.Indeterminate
    End Class

End Namespace
