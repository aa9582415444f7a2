' Stand-in for XPTable (outside library, not served): the column, row and cell models of a table.
Imports System.Collections.ObjectModel

Namespace XPTable.Models

    Public MustInherit Class Column
        Public Property Text As String = ""
        Public Property Width As Integer = 75
    End Class

    Public Class TextColumn
        Inherits Column
    End Class

    Public Class ImageColumn
        Inherits Column
    End Class

    Public Class ProgressBarColumn
        Inherits Column
    End Class

    Public Class ColumnCollection
        Inherits Collection(Of Column)

        Public Sub AddRange(columns As Column())
            For Each c As Column In columns
                Add(c)
            Next
        End Sub
    End Class

    Public Class ColumnModel
        Public ReadOnly Property Columns As New ColumnCollection
    End Class

    Public Class TableModel
        Public Event Changed As EventHandler
        Public ReadOnly Property Rows As RowCollection

        Public Sub New()
            Rows = New RowCollection(Me)
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RowCollection
        Inherits Collection(Of Row)
        Private ReadOnly _model As TableModel

        Friend Sub New(model As TableModel)
            _model = model
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Row)
            item.Model = _model
            MyBase.InsertItem(index, item)
            _model.OnChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Row)
            item.Model = _model
            MyBase.SetItem(index, item)
            _model.OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _model.OnChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _model.OnChanged()
        End Sub
    End Class

    Public Class Row
        Friend Model As TableModel
        Public ReadOnly Property Cells As CellCollection

        Public Sub New()
            Cells = New CellCollection(Me)
        End Sub

        Friend Sub OnChanged()
            If Model IsNot Nothing Then Model.OnChanged()
        End Sub
    End Class

    Public Class CellCollection
        Inherits Collection(Of Cell)
        Private ReadOnly _row As Row

        Friend Sub New(row As Row)
            _row = row
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Cell)
            item.Row = _row
            MyBase.InsertItem(index, item)
            _row.OnChanged()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Cell)
            item.Row = _row
            MyBase.SetItem(index, item)
            _row.OnChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _row.OnChanged()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _row.OnChanged()
        End Sub
    End Class

    Public Class Cell
        Friend Row As Row
        Private _text As String = ""
        Private _data As Object

        Public Sub New(text As String)
            _text = text
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                OnChanged()
            End Set
        End Property

        Public Property Data As Object
            Get
                Return _data
            End Get
            Set(value As Object)
                _data = value
                OnChanged()
            End Set
        End Property

        Private Sub OnChanged()
            If Row IsNot Nothing Then Row.OnChanged()
        End Sub
    End Class

End Namespace
