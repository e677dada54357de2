' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the rows of a table, their height and which of them are selected.
Imports System.ComponentModel
Imports XPTable.Events

Namespace XPTable.Models

    Public Class TableModel
        Inherits Component

        Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs)

        Public Sub New()
            _selections = New Selection(Me)
            _rows = New RowCollection(Me)
        End Sub

        Private ReadOnly _rows As RowCollection
        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Private ReadOnly _selections As Selection
        Public ReadOnly Property Selections As Selection
            Get
                Return _selections
            End Get
        End Property

        Private _rowHeight As Integer = 15
        Public Property RowHeight As Integer
            Get
                Return _rowHeight
            End Get
            Set(ByVal value As Integer)
                _rowHeight = Math.Max(1, value)
                OnRowsChanged()
            End Set
        End Property

        ''' <summary>The table showing this model (set by Table.TableModel).</summary>
        Friend Property Table As Table

        Friend Event RowsChanged As EventHandler

        Friend Sub OnRowsChanged()
            RaiseEvent RowsChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnSelectionChanged()
            RaiseEvent SelectionChanged(Me, New SelectionEventArgs())
        End Sub

        ''' <summary>The selected rows (whole rows; a cell selects its row) and the focused cell.</summary>
        Public Class Selection

            Private ReadOnly _owner As TableModel
            Private ReadOnly _rows As New HashSet(Of Row)

            Friend Sub New(ByVal owner As TableModel)
                _owner = owner
            End Sub

            ''' <summary>Row and column of the focused cell (-1 when none).</summary>
            Friend Property FocusRow As Integer = -1
            Friend Property FocusColumn As Integer = -1
            ''' <summary>Row a shift-extended selection is measured from.</summary>
            Friend Property AnchorRow As Integer = -1

            ''' <summary>Adds the row of the cell to the selection and focuses the cell.</summary>
            Public Sub AddCell(ByVal row As Integer, ByVal column As Integer)
                If Not IsValidRow(row) Then Return
                Focus(row, column)
                AnchorRow = row
                If _rows.Add(_owner.Rows(row)) Then _owner.OnSelectionChanged()
            End Sub

            ''' <summary>Selects only the row of the given cell.</summary>
            Public Sub SelectCell(ByVal cellPos As CellPos)
                SelectCells(cellPos.Row, cellPos.Column, cellPos.Row, cellPos.Column)
            End Sub

            ''' <summary>Selects only the rows from one cell to the other; indices past the last row
            ''' stop at the last row.</summary>
            Public Sub SelectCells(ByVal anchorRow As Integer, ByVal anchorColumn As Integer, ByVal shiftRow As Integer, ByVal shiftColumn As Integer)
                Dim first As Integer = Math.Max(0, Math.Min(anchorRow, shiftRow))
                Dim last As Integer = Math.Min(_owner.Rows.Count - 1, Math.Max(anchorRow, shiftRow))
                Dim wanted As New HashSet(Of Row)
                For i As Integer = first To last
                    wanted.Add(_owner.Rows(i))
                Next
                If IsValidRow(anchorRow) Then Me.AnchorRow = anchorRow
                If IsValidRow(shiftRow) Then Focus(shiftRow, shiftColumn)
                Replace(wanted)
            End Sub

            Public Sub Clear()
                FocusRow = -1
                AnchorRow = -1
                Replace(New HashSet(Of Row))
            End Sub

            Friend Function IsSelected(ByVal row As Row) As Boolean
                Return _rows.Contains(row)
            End Function

            ''' <summary>The selected rows in row order.</summary>
            Friend Function GetRows() As List(Of Row)
                Return _rows.Where(Function(r) r.Model Is _owner).OrderBy(Function(r) r.Index).ToList()
            End Function

            Friend Sub Toggle(ByVal row As Integer, ByVal column As Integer)
                If Not IsValidRow(row) Then Return
                Focus(row, column)
                AnchorRow = row
                Dim r As Row = _owner.Rows(row)
                If Not _rows.Remove(r) Then _rows.Add(r)
                _owner.OnSelectionChanged()
            End Sub

            ''' <summary>Selects the rows from the anchor to the given row, keeping the anchor.</summary>
            Friend Sub ExtendTo(ByVal row As Integer, ByVal column As Integer)
                Dim anchor As Integer = If(IsValidRow(AnchorRow), AnchorRow, row)
                SelectCells(anchor, column, row, column)
            End Sub

            Private Sub Focus(ByVal row As Integer, ByVal column As Integer)
                FocusRow = row
                FocusColumn = column
            End Sub

            Private Function IsValidRow(ByVal row As Integer) As Boolean
                Return row >= 0 AndAlso row < _owner.Rows.Count
            End Function

            Private Sub Replace(ByVal wanted As HashSet(Of Row))
                If _rows.SetEquals(wanted) Then Return
                _rows.Clear()
                _rows.UnionWith(wanted)
                _owner.OnSelectionChanged()
            End Sub

        End Class

    End Class

End Namespace
