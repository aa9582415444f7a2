Namespace ӟ

    ' A row of the action sequence grid as a tooltip target: the form keeps the row's tooltip under it,
    ' and Show, called after the hover delay, raises ShowTooltip for whoever shows that tooltip.
    Public Class ActionRow
        Public ReadOnly Property Row As DataGridViewRow
        Public Event ShowTooltip As EventHandler

        Public Sub New(ByVal row As DataGridViewRow)
            Me.Row = row
        End Sub

        Public Sub Show()
            RaiseEvent ShowTooltip(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
