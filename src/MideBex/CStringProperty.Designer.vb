Namespace MideBex
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class CStringProperty
        Inherits System.Windows.Forms.Form

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing Then
                    If Not (components Is Nothing) Then
                        components.Dispose()
                    End If
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
            Me.EndsWithNN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.ContainsNN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.StartsWithNN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.EndsWithN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.ContainsN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.StartsWithN = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.LettersCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.NumbersCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.RegExTextBox = New DevComponents.DotNetBar.Controls.TextBoxX
            Me.CharacterPanel = New DevComponents.DotNetBar.Controls.GroupPanel
            Me.AlphaNumericCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.GroupPanel4 = New DevComponents.DotNetBar.Controls.GroupPanel
            Me.AtLeastOnceCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.OnceCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.MaxInput = New DevComponents.Editors.IntegerInput
            Me.OptionalCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.MinInput = New DevComponents.Editors.IntegerInput
            Me.CustomQuantifierCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.ExactQuantifierCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.CustomCharsBox = New DevComponents.DotNetBar.Controls.TextBoxX
            Me.CustomCharsCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.AllValidCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.SpecialCheck = New DevComponents.DotNetBar.Controls.CheckBoxX
            Me.ApplyButton = New DevComponents.DotNetBar.ButtonX
            Me.RegExPanel = New DevComponents.DotNetBar.Controls.GroupPanel
            Me.CancelButton = New DevComponents.DotNetBar.ButtonX
            Me.OkButton = New DevComponents.DotNetBar.ButtonX
            Me.GroupPanel1.SuspendLayout()
            Me.CharacterPanel.SuspendLayout()
            Me.GroupPanel4.SuspendLayout()
            CType(Me.MaxInput, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.MinInput, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.RegExPanel.SuspendLayout()
            Me.SuspendLayout()
            '
            'GroupPanel1
            '
            Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
            Me.GroupPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
            Me.GroupPanel1.Controls.Add(Me.EndsWithNN)
            Me.GroupPanel1.Controls.Add(Me.ContainsNN)
            Me.GroupPanel1.Controls.Add(Me.StartsWithNN)
            Me.GroupPanel1.Controls.Add(Me.EndsWithN)
            Me.GroupPanel1.Controls.Add(Me.ContainsN)
            Me.GroupPanel1.Controls.Add(Me.StartsWithN)
            Me.GroupPanel1.DrawTitleBox = False
            Me.GroupPanel1.Location = New System.Drawing.Point(6, 6)
            Me.GroupPanel1.Name = "GroupPanel1"
            Me.GroupPanel1.Size = New System.Drawing.Size(470, 84)
            '
            '
            '
            Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
            Me.GroupPanel1.Style.BackColorGradientAngle = 90
            Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
            Me.GroupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel1.Style.BorderBottomWidth = 1
            Me.GroupPanel1.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
            Me.GroupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel1.Style.BorderLeftWidth = 1
            Me.GroupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel1.Style.BorderRightWidth = 1
            Me.GroupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel1.Style.BorderTopWidth = 1
            Me.GroupPanel1.Style.CornerDiameter = 4
            Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
            Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
            Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarCaptionText
            Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
            Me.GroupPanel1.TabIndex = 0
            Me.GroupPanel1.Text = "1. Starts/Ends/Contains"
            '
            'EndsWithNN
            '
            Me.EndsWithNN.BackColor = System.Drawing.Color.Transparent
            Me.EndsWithNN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.EndsWithNN.FocusCuesEnabled = False
            Me.EndsWithNN.Location = New System.Drawing.Point(304, 30)
            Me.EndsWithNN.Name = "cbEndsNN"
            Me.EndsWithNN.Size = New System.Drawing.Size(163, 19)
            Me.EndsWithNN.TabIndex = 5
            Me.EndsWithNN.Text = "Ends With (Not-like)"
            '
            'ContainsNN
            '
            Me.ContainsNN.BackColor = System.Drawing.Color.Transparent
            Me.ContainsNN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.ContainsNN.FocusCuesEnabled = False
            Me.ContainsNN.Location = New System.Drawing.Point(156, 30)
            Me.ContainsNN.Name = "cbContainsNN"
            Me.ContainsNN.Size = New System.Drawing.Size(163, 19)
            Me.ContainsNN.TabIndex = 4
            Me.ContainsNN.Text = "Contains (Not-like)"
            '
            'StartsWithNN
            '
            Me.StartsWithNN.BackColor = System.Drawing.Color.Transparent
            Me.StartsWithNN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.StartsWithNN.FocusCuesEnabled = False
            Me.StartsWithNN.Location = New System.Drawing.Point(11, 30)
            Me.StartsWithNN.Name = "cbStartNN"
            Me.StartsWithNN.Size = New System.Drawing.Size(163, 19)
            Me.StartsWithNN.TabIndex = 3
            Me.StartsWithNN.Text = "Starts With (Not-like)"
            '
            'EndsWithN
            '
            Me.EndsWithN.BackColor = System.Drawing.Color.Transparent
            Me.EndsWithN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.EndsWithN.FocusCuesEnabled = False
            Me.EndsWithN.Location = New System.Drawing.Point(304, 5)
            Me.EndsWithN.Name = "cbEndsN"
            Me.EndsWithN.Size = New System.Drawing.Size(163, 19)
            Me.EndsWithN.TabIndex = 2
            Me.EndsWithN.Text = "Ends With (like)"
            '
            'ContainsN
            '
            Me.ContainsN.BackColor = System.Drawing.Color.Transparent
            Me.ContainsN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.ContainsN.FocusCuesEnabled = False
            Me.ContainsN.Location = New System.Drawing.Point(156, 5)
            Me.ContainsN.Name = "cbContainsN"
            Me.ContainsN.Size = New System.Drawing.Size(163, 19)
            Me.ContainsN.TabIndex = 1
            Me.ContainsN.Text = "Contains (like)"
            '
            'StartsWithN
            '
            Me.StartsWithN.BackColor = System.Drawing.Color.Transparent
            Me.StartsWithN.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.StartsWithN.Checked = True
            Me.StartsWithN.CheckState = System.Windows.Forms.CheckState.Checked
            Me.StartsWithN.CheckValue = "N"
            Me.StartsWithN.FocusCuesEnabled = False
            Me.StartsWithN.Location = New System.Drawing.Point(11, 5)
            Me.StartsWithN.Name = "cbStartN"
            Me.StartsWithN.Size = New System.Drawing.Size(163, 19)
            Me.StartsWithN.TabIndex = 0
            Me.StartsWithN.Text = "Starts With (like)"
            '
            'LettersCheck
            '
            Me.LettersCheck.BackColor = System.Drawing.Color.Transparent
            Me.LettersCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.LettersCheck.FocusCuesEnabled = False
            Me.LettersCheck.Location = New System.Drawing.Point(11, 3)
            Me.LettersCheck.Name = "cbLettersC"
            Me.LettersCheck.Size = New System.Drawing.Size(163, 19)
            Me.LettersCheck.TabIndex = 3
            Me.LettersCheck.Text = "Letters Only"
            '
            'NumbersCheck
            '
            Me.NumbersCheck.BackColor = System.Drawing.Color.Transparent
            Me.NumbersCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.NumbersCheck.FocusCuesEnabled = False
            Me.NumbersCheck.Location = New System.Drawing.Point(156, 3)
            Me.NumbersCheck.Name = "cbNumbersC"
            Me.NumbersCheck.Size = New System.Drawing.Size(163, 19)
            Me.NumbersCheck.TabIndex = 10
            Me.NumbersCheck.Text = "Numbers Only"
            '
            'RegExTextBox
            '
            Me.RegExTextBox.Border.Class = "TextBoxBorder"
            Me.RegExTextBox.Location = New System.Drawing.Point(11, 3)
            Me.RegExTextBox.Name = "tRegEx"
            Me.RegExTextBox.Size = New System.Drawing.Size(440, 20)
            Me.RegExTextBox.TabIndex = 14
            '
            'CharacterPanel
            '
            Me.CharacterPanel.BackColor = System.Drawing.Color.Transparent
            Me.CharacterPanel.CanvasColor = System.Drawing.SystemColors.Control
            Me.CharacterPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
            Me.CharacterPanel.Controls.Add(Me.AlphaNumericCheck)
            Me.CharacterPanel.Controls.Add(Me.NumbersCheck)
            Me.CharacterPanel.Controls.Add(Me.GroupPanel4)
            Me.CharacterPanel.Controls.Add(Me.CustomCharsBox)
            Me.CharacterPanel.Controls.Add(Me.CustomCharsCheck)
            Me.CharacterPanel.Controls.Add(Me.LettersCheck)
            Me.CharacterPanel.Controls.Add(Me.AllValidCheck)
            Me.CharacterPanel.Controls.Add(Me.SpecialCheck)
            Me.CharacterPanel.DrawTitleBox = False
            Me.CharacterPanel.Location = New System.Drawing.Point(6, 96)
            Me.CharacterPanel.Name = "GroupPanel3"
            Me.CharacterPanel.Size = New System.Drawing.Size(470, 179)
            '
            '
            '
            Me.CharacterPanel.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
            Me.CharacterPanel.Style.BackColorGradientAngle = 90
            Me.CharacterPanel.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
            Me.CharacterPanel.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.CharacterPanel.Style.BorderBottomWidth = 1
            Me.CharacterPanel.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
            Me.CharacterPanel.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.CharacterPanel.Style.BorderLeftWidth = 1
            Me.CharacterPanel.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.CharacterPanel.Style.BorderRightWidth = 1
            Me.CharacterPanel.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.CharacterPanel.Style.BorderTopWidth = 1
            Me.CharacterPanel.Style.CornerDiameter = 4
            Me.CharacterPanel.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
            Me.CharacterPanel.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
            Me.CharacterPanel.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarCaptionText
            Me.CharacterPanel.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
            Me.CharacterPanel.TabIndex = 16
            Me.CharacterPanel.Text = "2. Alphabets > Occurence > User-defined"
            '
            'AlphaNumericCheck
            '
            Me.AlphaNumericCheck.BackColor = System.Drawing.Color.Transparent
            Me.AlphaNumericCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.AlphaNumericCheck.FocusCuesEnabled = False
            Me.AlphaNumericCheck.Location = New System.Drawing.Point(304, 3)
            Me.AlphaNumericCheck.Name = "cbAlphaNumericC"
            Me.AlphaNumericCheck.Size = New System.Drawing.Size(163, 19)
            Me.AlphaNumericCheck.TabIndex = 8
            Me.AlphaNumericCheck.Text = "AlphaNumeric Only"
            '
            'GroupPanel4
            '
            Me.GroupPanel4.BackColor = System.Drawing.Color.Transparent
            Me.GroupPanel4.CanvasColor = System.Drawing.SystemColors.Control
            Me.GroupPanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
            Me.GroupPanel4.Controls.Add(Me.AtLeastOnceCheck)
            Me.GroupPanel4.Controls.Add(Me.OnceCheck)
            Me.GroupPanel4.Controls.Add(Me.MaxInput)
            Me.GroupPanel4.Controls.Add(Me.OptionalCheck)
            Me.GroupPanel4.Controls.Add(Me.MinInput)
            Me.GroupPanel4.Controls.Add(Me.CustomQuantifierCheck)
            Me.GroupPanel4.Controls.Add(Me.ExactQuantifierCheck)
            Me.GroupPanel4.DrawTitleBox = False
            Me.GroupPanel4.Location = New System.Drawing.Point(-12, 81)
            Me.GroupPanel4.Name = "GroupPanel4"
            Me.GroupPanel4.Size = New System.Drawing.Size(490, 82)
            '
            '
            '
            Me.GroupPanel4.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
            Me.GroupPanel4.Style.BackColorGradientAngle = 90
            Me.GroupPanel4.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
            Me.GroupPanel4.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel4.Style.BorderBottomWidth = 1
            Me.GroupPanel4.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
            Me.GroupPanel4.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel4.Style.BorderLeftWidth = 1
            Me.GroupPanel4.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel4.Style.BorderRightWidth = 1
            Me.GroupPanel4.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.GroupPanel4.Style.BorderTopWidth = 1
            Me.GroupPanel4.Style.CornerDiameter = 4
            Me.GroupPanel4.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
            Me.GroupPanel4.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
            Me.GroupPanel4.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarCaptionText
            Me.GroupPanel4.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
            Me.GroupPanel4.TabIndex = 24
            Me.GroupPanel4.Text = "3. Occurences"
            '
            'AtLeastOnceCheck
            '
            Me.AtLeastOnceCheck.BackColor = System.Drawing.Color.Transparent
            Me.AtLeastOnceCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.AtLeastOnceCheck.FocusCuesEnabled = False
            Me.AtLeastOnceCheck.Location = New System.Drawing.Point(311, 5)
            Me.AtLeastOnceCheck.Name = "cbAtLeastOnceQ"
            Me.AtLeastOnceCheck.Size = New System.Drawing.Size(163, 19)
            Me.AtLeastOnceCheck.TabIndex = 18
            Me.AtLeastOnceCheck.Text = "At least around"
            '
            'OnceCheck
            '
            Me.OnceCheck.BackColor = System.Drawing.Color.Transparent
            Me.OnceCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.OnceCheck.Checked = True
            Me.OnceCheck.CheckState = System.Windows.Forms.CheckState.Checked
            Me.OnceCheck.CheckValue = "N"
            Me.OnceCheck.FocusCuesEnabled = False
            Me.OnceCheck.Location = New System.Drawing.Point(165, 5)
            Me.OnceCheck.Name = "cbOnceQ"
            Me.OnceCheck.Size = New System.Drawing.Size(163, 19)
            Me.OnceCheck.TabIndex = 17
            Me.OnceCheck.Text = "Once"
            '
            'MaxInput
            '
            '
            '
            '
            Me.MaxInput.BackgroundStyle.Class = "NumericInputBorder"
            Me.MaxInput.Enabled = False
            Me.MaxInput.Location = New System.Drawing.Point(160, 32)
            Me.MaxInput.MaxValue = 99
            Me.MaxInput.MinValue = 1
            Me.MaxInput.Name = "unMax"
            Me.MaxInput.ShowUpDown = True
            Me.MaxInput.Size = New System.Drawing.Size(41, 20)
            Me.MaxInput.TabIndex = 21
            Me.MaxInput.Value = 1
            '
            'OptionalCheck
            '
            Me.OptionalCheck.BackColor = System.Drawing.Color.Transparent
            Me.OptionalCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.OptionalCheck.FocusCuesEnabled = False
            Me.OptionalCheck.Location = New System.Drawing.Point(18, 3)
            Me.OptionalCheck.Name = "cbOptionalQ"
            Me.OptionalCheck.Size = New System.Drawing.Size(163, 19)
            Me.OptionalCheck.TabIndex = 16
            Me.OptionalCheck.Text = "No occurence limit"
            '
            'MinInput
            '
            '
            '
            '
            Me.MinInput.BackgroundStyle.Class = "NumericInputBorder"
            Me.MinInput.Enabled = False
            Me.MinInput.Location = New System.Drawing.Point(89, 32)
            Me.MinInput.MaxValue = 99
            Me.MinInput.MinValue = 0
            Me.MinInput.Name = "unMin"
            Me.MinInput.ShowUpDown = True
            Me.MinInput.Size = New System.Drawing.Size(41, 20)
            Me.MinInput.TabIndex = 20
            '
            'CustomQuantifierCheck
            '
            Me.CustomQuantifierCheck.BackColor = System.Drawing.Color.Transparent
            Me.CustomQuantifierCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.CustomQuantifierCheck.FocusCuesEnabled = False
            Me.CustomQuantifierCheck.Location = New System.Drawing.Point(18, 34)
            Me.CustomQuantifierCheck.Name = "cbCustomQ"
            Me.CustomQuantifierCheck.Size = New System.Drawing.Size(112, 19)
            Me.CustomQuantifierCheck.TabIndex = 19
            Me.CustomQuantifierCheck.Text = "User-defined"
            '
            'ExactQuantifierCheck
            '
            Me.ExactQuantifierCheck.BackColor = System.Drawing.Color.Transparent
            Me.ExactQuantifierCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.ExactQuantifierCheck.Location = New System.Drawing.Point(104, 32)
            Me.ExactQuantifierCheck.Name = "CheckBoxX22"
            Me.ExactQuantifierCheck.Size = New System.Drawing.Size(140, 19)
            Me.ExactQuantifierCheck.TabIndex = 22
            Me.ExactQuantifierCheck.Text = "No occurence limit"
            '
            'CustomCharsBox
            '
            Me.CustomCharsBox.Border.Class = "TextBoxBorder"
            Me.CustomCharsBox.Location = New System.Drawing.Point(270, 53)
            Me.CustomCharsBox.Name = "tCustomC"
            Me.CustomCharsBox.Size = New System.Drawing.Size(181, 20)
            Me.CustomCharsBox.TabIndex = 23
            '
            'CustomCharsCheck
            '
            Me.CustomCharsCheck.BackColor = System.Drawing.Color.Transparent
            Me.CustomCharsCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.CustomCharsCheck.Checked = True
            Me.CustomCharsCheck.CheckState = System.Windows.Forms.CheckState.Checked
            Me.CustomCharsCheck.CheckValue = "N"
            Me.CustomCharsCheck.FocusCuesEnabled = False
            Me.CustomCharsCheck.Location = New System.Drawing.Point(11, 53)
            Me.CustomCharsCheck.Name = "cbCustomC"
            Me.CustomCharsCheck.Size = New System.Drawing.Size(262, 19)
            Me.CustomCharsCheck.TabIndex = 22
            Me.CustomCharsCheck.Text = "User-defined collection (space-saparated)"
            '
            'AllValidCheck
            '
            Me.AllValidCheck.BackColor = System.Drawing.Color.Transparent
            Me.AllValidCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.AllValidCheck.FocusCuesEnabled = False
            Me.AllValidCheck.Location = New System.Drawing.Point(304, 28)
            Me.AllValidCheck.Name = "cbAllValidC"
            Me.AllValidCheck.Size = New System.Drawing.Size(163, 19)
            Me.AllValidCheck.TabIndex = 15
            Me.AllValidCheck.Text = "Any valid character"
            '
            'SpecialCheck
            '
            Me.SpecialCheck.BackColor = System.Drawing.Color.Transparent
            Me.SpecialCheck.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
            Me.SpecialCheck.FocusCuesEnabled = False
            Me.SpecialCheck.Location = New System.Drawing.Point(11, 28)
            Me.SpecialCheck.Name = "cbSpecialC"
            Me.SpecialCheck.Size = New System.Drawing.Size(163, 19)
            Me.SpecialCheck.TabIndex = 9
            Me.SpecialCheck.Text = "Specific special chars"
            '
            'ApplyButton
            '
            Me.ApplyButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
            Me.ApplyButton.Location = New System.Drawing.Point(363, 260)
            Me.ApplyButton.Name = "bApply"
            Me.ApplyButton.Size = New System.Drawing.Size(104, 25)
            Me.ApplyButton.TabIndex = 17
            Me.ApplyButton.Text = "&Apply"
            '
            'RegExPanel
            '
            Me.RegExPanel.CanvasColor = System.Drawing.SystemColors.Control
            Me.RegExPanel.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
            Me.RegExPanel.Controls.Add(Me.RegExTextBox)
            Me.RegExPanel.DrawTitleBox = False
            Me.RegExPanel.Location = New System.Drawing.Point(6, 291)
            Me.RegExPanel.Name = "GroupPanel5"
            Me.RegExPanel.Size = New System.Drawing.Size(472, 55)
            '
            '
            '
            Me.RegExPanel.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
            Me.RegExPanel.Style.BackColorGradientAngle = 90
            Me.RegExPanel.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
            Me.RegExPanel.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.RegExPanel.Style.BorderBottomWidth = 1
            Me.RegExPanel.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
            Me.RegExPanel.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.RegExPanel.Style.BorderLeftWidth = 1
            Me.RegExPanel.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.RegExPanel.Style.BorderRightWidth = 1
            Me.RegExPanel.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
            Me.RegExPanel.Style.BorderTopWidth = 1
            Me.RegExPanel.Style.CornerDiameter = 4
            Me.RegExPanel.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
            Me.RegExPanel.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
            Me.RegExPanel.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarCaptionText
            Me.RegExPanel.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
            Me.RegExPanel.TabIndex = 2
            Me.RegExPanel.Text = "4. Regular Expression"
            '
            'CancelButton
            '
            Me.CancelButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
            Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.CancelButton.Location = New System.Drawing.Point(374, 354)
            Me.CancelButton.Name = "bCancel"
            Me.CancelButton.Size = New System.Drawing.Size(104, 25)
            Me.CancelButton.TabIndex = 18
            Me.CancelButton.Text = "&Cancel"
            '
            'OkButton
            '
            Me.OkButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
            Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.OkButton.Location = New System.Drawing.Point(264, 354)
            Me.OkButton.Name = "bOK"
            Me.OkButton.Size = New System.Drawing.Size(104, 25)
            Me.OkButton.TabIndex = 19
            Me.OkButton.Text = "OK"
            '
            'CStringProperty
            '
            Me.AcceptButton = Me.OkButton
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackColor = System.Drawing.Color.White
            MyBase.CancelButton = Me.CancelButton
            Me.ClientSize = New System.Drawing.Size(484, 385)
            Me.ControlBox = False
            Me.Controls.Add(Me.ApplyButton)
            Me.Controls.Add(Me.CharacterPanel)
            Me.Controls.Add(Me.OkButton)
            Me.Controls.Add(Me.CancelButton)
            Me.Controls.Add(Me.RegExPanel)
            Me.Controls.Add(Me.GroupPanel1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
            Me.Name = "CStringProperty"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "String Inclusion Rule"
            Me.GroupPanel1.ResumeLayout(False)
            Me.CharacterPanel.ResumeLayout(False)
            Me.GroupPanel4.ResumeLayout(False)
            CType(Me.MaxInput, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.MinInput, System.ComponentModel.ISupportInitialize).EndInit()
            Me.RegExPanel.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
        Friend WithEvents EndsWithNN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents ContainsNN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents StartsWithNN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents EndsWithN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents ContainsN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents StartsWithN As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents LettersCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents NumbersCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents RegExTextBox As DevComponents.DotNetBar.Controls.TextBoxX
        Friend WithEvents CharacterPanel As DevComponents.DotNetBar.Controls.GroupPanel
        Friend WithEvents CustomQuantifierCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents AtLeastOnceCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents OnceCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents OptionalCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents ApplyButton As DevComponents.DotNetBar.ButtonX
        Friend WithEvents CustomCharsBox As DevComponents.DotNetBar.Controls.TextBoxX
        Friend WithEvents CustomCharsCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents MaxInput As DevComponents.Editors.IntegerInput
        Friend WithEvents MinInput As DevComponents.Editors.IntegerInput
        Friend WithEvents GroupPanel4 As DevComponents.DotNetBar.Controls.GroupPanel
        Friend WithEvents AlphaNumericCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents AllValidCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents SpecialCheck As DevComponents.DotNetBar.Controls.CheckBoxX
        Friend WithEvents RegExPanel As DevComponents.DotNetBar.Controls.GroupPanel
        Friend Shadows WithEvents CancelButton As DevComponents.DotNetBar.ButtonX
        Friend WithEvents OkButton As DevComponents.DotNetBar.ButtonX
        Friend WithEvents ExactQuantifierCheck As DevComponents.DotNetBar.Controls.CheckBoxX
    End Class
End Namespace
