''' <summary>Lays out the rows of the options pages: a label and its input on each row.</summary>
Friend Module OptionsLayout

    Friend Function AddNumber(ByVal page As Control, ByVal text As String, ByVal row As Integer, ByVal minimum As Integer, ByVal maximum As Integer, ByVal value As Integer) As NumericUpDown
        Dim input As New NumericUpDown With {.Minimum = minimum, .Maximum = maximum, .Value = Math.Max(minimum, Math.Min(maximum, value)), .Width = 80}
        AddRow(page, text, row, input)
        Return input
    End Function

    Friend Sub AddRow(ByVal page As Control, ByVal text As String, ByVal row As Integer, ByVal input As Control)
        page.Controls.Add(New Label With {.Text = text, .AutoSize = True, .Location = New Point(8, 10 + row * 28)})
        input.Location = New Point(130, 6 + row * 28)
        page.Controls.Add(input)
    End Sub

End Module
