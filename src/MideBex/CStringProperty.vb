' Builds a regular expression from the form's check boxes. The position choice gives a template
' holding a "<chars>" placeholder, and the character-class and quantifier choices are joined to
' fill it. The result is shown in RegExTextBox. Almost every control change reruns BuildPattern,
' so the box stays current. OK copies the box text, including hand edits, into Pattern before
' hiding the form, while Cancel only hides it.
Imports DevComponents.Editors
Imports DevComponents.DotNetBar.Controls

Namespace MideBex
    Public Class CStringProperty
        Private _initialRegex As String = ""
        Private _myregex As String

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

            RefreshPattern()
        End Sub


        ''' <summary>
        ''' Within each group the checks run in order, so if several boxes are checked the last one
        ''' tested wins. If no position box is checked, myRegex stays empty and the result is empty
        ''' whatever class or quantifier is chosen.
        ''' </summary>
        Friend Sub BuildPattern()
            Dim myRegex As String = ""

            If StartsWithN.Checked Then
                myRegex = "^<chars>"
            End If
            If StartsWithNN.Checked Then
                myRegex = "^(?!<chars>)"
            End If
            If ContainsN.Checked Then
                myRegex = "<chars>"
            End If
            If ContainsNN.Checked Then
                myRegex = "^(?!.*<chars>)"
            End If
            If EndsWithN.Checked Then
                myRegex = "<chars>$"
            End If
            If EndsWithNN.Checked Then
                myRegex = "(?<!<chars>)$"
            End If

            Dim charClass As String = ""
            If LettersCheck.Checked Then
                charClass = "[a-z]"
            End If
            If NumbersCheck.Checked Then
                charClass = "[0-9]"
            End If
            If AlphaNumericCheck.Checked Then
                charClass = "[a-z0-9]"
            End If
            If SpecialCheck.Checked Then
                charClass = "[^a-z0-9]"
            End If
            If AllValidCheck.Checked Then
                charClass = "."
            End If
            If CustomCharsCheck.Checked Then
                ' The custom text is inserted as NormalizeText returns it, with no brackets added,
                ' so it must itself be valid regex at the placeholder's position.
                charClass = ImageHelpers.NormalizeText(CustomCharsBox.Text)
            End If

            Dim sMax As String = ""
            If OptionalCheck.Checked Then
                sMax = "*"
            End If
            ' Once gives an empty quantifier, the same as checking nothing here, meaning exactly
            ' one occurrence.
            If OnceCheck.Checked Then
                sMax = ""
            End If
            If AtLeastOnceCheck.Checked Then
                sMax = "+"
            End If
            If CustomQuantifierCheck.Checked Then
                ' For example, Min 2 and Max 5 give "{2,5}".
                sMax = "{" & MinInput.Value & "," & MaxInput.Value & "}"
            End If

            ' For example, ContainsNN, NumbersCheck and AtLeastOnceCheck turn "^(?!.*<chars>)"
            ' into "^(?!.*[0-9]+)".
            _myregex = Replace(myRegex, "<chars>", charClass & sMax)
            RegExTextBox.Text = _myregex
        End Sub

        ''' <summary>
        ''' The constructor calls this after InitializeComponent, because BuildPattern reads the
        ''' controls.
        ''' </summary>
        Friend Sub RefreshPattern()
            BuildPattern()
        End Sub

        Private Sub CustomCharsCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomCharsCheck.CheckedChanged
            CustomCharsBox.Enabled = CustomCharsCheck.Checked
            BuildPattern()
        End Sub

        Private Sub CustomQuantifierCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustomQuantifierCheck.CheckedChanged
            MinInput.Enabled = CustomQuantifierCheck.Checked
            MaxInput.Enabled = CustomQuantifierCheck.Checked
            BuildPattern()
        End Sub

        Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
            BuildPattern()
        End Sub

        ''' <summary>
        ''' The setter stores the value without updating RegExTextBox, and the next BuildPattern
        ''' overwrites it.
        ''' </summary>
        Public Property Pattern() As String
            Get
                Return _myregex
            End Get
            Set(ByVal Value As String)
                _myregex = Value
            End Set
        End Property

        Private Sub DoClose()
            _myregex = RegExTextBox.Text
            Me.Hide()

        End Sub

        ''' <summary>
        ''' Pattern keeps the last value BuildPattern produced, not the value held before the form
        ''' was shown.
        ''' </summary>
        Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
            Me.Hide()
        End Sub

        Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
            DoClose()
        End Sub

        ''' <summary>
        ''' CustomQuantifierCheck also has its own handler, so toggling it rebuilds the pattern
        ''' twice.
        ''' </summary>
        Private Sub handleEvents(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndsWithNN.CheckedChanged, ContainsNN.CheckedChanged, StartsWithNN.CheckedChanged, EndsWithN.CheckedChanged, ContainsN.CheckedChanged, StartsWithN.CheckedChanged, StartsWithN.CheckedChanged, LettersCheck.CheckedChanged, NumbersCheck.CheckedChanged, CustomQuantifierCheck.CheckedChanged, AtLeastOnceCheck.CheckedChanged, OnceCheck.CheckedChanged, OptionalCheck.CheckedChanged, CustomCharsBox.TextChanged, MaxInput.ValueChanged, MinInput.ValueChanged, AlphaNumericCheck.CheckedChanged, AllValidCheck.CheckedChanged, SpecialCheck.CheckedChanged
            BuildPattern()
        End Sub

    End Class
End Namespace
