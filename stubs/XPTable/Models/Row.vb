' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' a row of cells and the collection of rows a TableModel holds.

Namespace XPTable.Models

    ''' <summary>
    ''' Models a table's rows: RowCollection.Add gives each Row its owning TableModel and its
    ''' position, then tells the model its rows changed; Clear detaches every row (index back to
    ''' -1), empties the model's selection and notifies once. Sort orders rows stably by one
    ''' column's cell, using Nothing for rows too short to have it, then renumbers them.
    ''' SelectedRowCollection reads the list it is given, not a copy.
    ''' </summary>
    Public Class Row

        Public Sub New()
            _cells = New CellCollection(Me)
        End Sub

        Private ReadOnly _cells As CellCollection
        Public ReadOnly Property Cells As CellCollection
            Get
                Return _cells
            End Get
        End Property

        Public Property Tag As Object
        Public Property Editable As Boolean = True

        ''' <summary>Position of the row in its model's Rows, or -1 while it belongs to none.</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return _index
            End Get
        End Property
        Private _index As Integer = -1

        Friend Property Model As TableModel

        Friend ReadOnly Property Table As Table
            Get
                If Model Is Nothing Then Return Nothing
                Return Model.Table
            End Get
        End Property

        Friend Sub SetIndex(ByVal index As Integer)
            _index = index
        End Sub

        Friend Sub OnChanged()
            If Model IsNot Nothing Then Model.OnRowsChanged()
        End Sub

    End Class

    Public Class RowCollection
        Implements IEnumerable(Of Row)

        Private ReadOnly _owner As TableModel
        Private ReadOnly _rows As New List(Of Row)

        Friend Sub New(ByVal owner As TableModel)
            _owner = owner
        End Sub

        Public Function Add(ByVal row As Row) As Integer
            row.Model = _owner
            row.SetIndex(_rows.Count)
            _rows.Add(row)
            _owner.OnRowsChanged()
            Return row.Index
        End Function

        ''' <summary>Removes every row; selected rows leave the selection with them.</summary>
        Public Sub Clear()
            For Each r As Row In _rows
                r.Model = Nothing
                r.SetIndex(-1)
            Next
            _rows.Clear()
            _owner.Selections.Clear()
            _owner.OnRowsChanged()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return _rows(index)
            End Get
        End Property

        ''' <summary>Reorders the rows by the cells of one column (stable), then renumbers them.</summary>
        Friend Sub Sort(ByVal column As Integer, ByVal comparer As IComparer(Of Cell), ByVal descending As Boolean)
            Dim key As Func(Of Row, Cell) = Function(r) If(column < r.Cells.Count, r.Cells(column), Nothing)
            Dim sorted As List(Of Row)
            If descending Then
                sorted = _rows.OrderByDescending(key, comparer).ToList()
            Else
                sorted = _rows.OrderBy(key, comparer).ToList()
            End If
            _rows.Clear()
            _rows.AddRange(sorted)
            For i As Integer = 0 To _rows.Count - 1
                _rows(i).SetIndex(i)
            Next
            _owner.OnRowsChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Row) Implements IEnumerable(Of Row).GetEnumerator
            Return _rows.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    ''' <summary>The rows a table has selected, in row order.</summary>
    Public Class SelectedRowCollection
        Implements IEnumerable(Of Row)

        Private ReadOnly _rows As List(Of Row)

        Friend Sub New(ByVal rows As List(Of Row))
            _rows = rows
        End Sub

        Public ReadOnly Property Length As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return _rows(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Row) Implements IEnumerable(Of Row).GetEnumerator
            Return _rows.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace
