' Stand-in for XPTable (outside library, not served): the Table control, drawn as a plain grid.
Namespace XPTable.Models

    Public Class Table
        Inherits Panel
        Private _columnModel As ColumnModel
        Private WithEvents _tableModel As TableModel

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = SystemColors.Window
        End Sub

        Public Property ColumnModel As ColumnModel
            Get
                Return _columnModel
            End Get
            Set(value As ColumnModel)
                _columnModel = value
                UpdateLayout()
            End Set
        End Property

        Public Property TableModel As TableModel
            Get
                Return _tableModel
            End Get
            Set(value As TableModel)
                _tableModel = value
                UpdateLayout()
            End Set
        End Property

        Private ReadOnly Property RowHeight As Integer
            Get
                Return Font.Height + 6
            End Get
        End Property

        Private Sub ModelChanged(sender As Object, e As EventArgs) Handles _tableModel.Changed
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf UpdateLayout))
            Else
                UpdateLayout()
            End If
        End Sub

        Private Sub UpdateLayout()
            Dim width As Integer = 0
            If _columnModel IsNot Nothing Then
                For Each c As Column In _columnModel.Columns
                    width += c.Width
                Next
            End If
            Dim count As Integer = If(_tableModel Is Nothing, 0, _tableModel.Rows.Count)
            AutoScrollMinSize = New Size(width, RowHeight * (count + 1))
            Invalidate()
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            UpdateLayout()
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _columnModel Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            Dim h As Integer = RowHeight
            Dim ox As Integer = AutoScrollPosition.X
            If _tableModel IsNot Nothing Then
                For r As Integer = 0 To _tableModel.Rows.Count - 1
                    Dim y As Integer = AutoScrollPosition.Y + h * (r + 1)
                    If y <= 0 OrElse y > ClientSize.Height Then Continue For
                    Dim cells As CellCollection = _tableModel.Rows(r).Cells
                    Dim x As Integer = ox
                    For i As Integer = 0 To _columnModel.Columns.Count - 1
                        Dim col As Column = _columnModel.Columns(i)
                        Dim rc As New Rectangle(x, y, col.Width, h)
                        If i < cells.Count Then DrawCell(g, col, cells(i), rc)
                        g.DrawRectangle(SystemPens.ControlLight, rc)
                        x += col.Width
                    Next
                Next
            End If
            Dim hx As Integer = ox
            For Each col As Column In _columnModel.Columns
                Dim rc As New Rectangle(hx, 0, col.Width, h)
                g.FillRectangle(SystemBrushes.Control, rc)
                g.DrawRectangle(SystemPens.ControlDark, rc)
                TextRenderer.DrawText(g, col.Text, Font, rc, SystemColors.ControlText, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                hx += col.Width
            Next
        End Sub

        Private Sub DrawCell(g As Graphics, col As Column, cell As Cell, rc As Rectangle)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            ' Only a ProgressBarColumn gets its own drawing here, and every other column,
            ' ImageColumn included, shows the cell's Text in this stub, whereas XPTable's
            ' ImageColumn draws the cell's image.
            If TypeOf col Is ProgressBarColumn Then
                Dim value As Integer = Math.Max(0, Math.Min(100, CInt(cell.Data)))
                Dim bar As Rectangle = Rectangle.Inflate(rc, -3, -3)
                g.FillRectangle(SystemBrushes.Highlight, bar.X, bar.Y, bar.Width * value \ 100, bar.Height)
                g.DrawRectangle(SystemPens.ControlDark, bar)
                TextRenderer.DrawText(g, value & "%", Font, rc, ForeColor, flags Or TextFormatFlags.HorizontalCenter)
                Return
            End If
            TextRenderer.DrawText(g, cell.Text, Font, rc, ForeColor, flags)
        End Sub
    End Class

End Namespace
