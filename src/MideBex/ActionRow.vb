Namespace MideBex

    ' A row of the action sequence grid as a tooltip target: the form keeps the row's tooltip under it
    ' in HelpTooltip, and Show, called after the hover delay, shows that tooltip at the mouse.
    Public Class ActionRow
        Public ReadOnly Property Row As DataGridViewRow

        Public Sub New(ByVal row As DataGridViewRow)
            Me.Row = row
        End Sub

        Public Sub Show()
            CType(Row.DataGridView.FindForm(), MainForm).HelpTooltip.ShowTooltip(Me, Cursor.Position)
        End Sub
    End Class

End Namespace
