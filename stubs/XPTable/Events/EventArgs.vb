' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the event data the table and its models raise.
Imports XPTable.Models

Namespace XPTable.Events

    Public Enum ColumnEventType
        WidthChanged
    End Enum

    ''' <summary>A property of a column changed; Column is the column, EventType what changed.</summary>
    Public Class ColumnEventArgs
        Inherits EventArgs

        Public Sub New(ByVal column As Column, ByVal eventType As ColumnEventType)
            Me.Column = column
            Me.EventType = eventType
        End Sub

        Public ReadOnly Property Column As Column
        Public ReadOnly Property EventType As ColumnEventType
    End Class

    ''' <summary>The set of selected rows of a table model changed.</summary>
    Public Class SelectionEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>The button drawn in a ButtonColumn cell was clicked.</summary>
    Public Class CellButtonEventArgs
        Inherits EventArgs

        Public Sub New(ByVal cell As Cell)
            Me.Cell = cell
        End Sub

        Public ReadOnly Property Cell As Cell
    End Class

    ''' <summary>What a cell renderer needs to paint one cell.</summary>
    Public Class PaintCellEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal graphics As Graphics, ByVal cell As Cell, ByVal table As Table, ByVal columnIndex As Integer,
                       ByVal cellRect As Rectangle, ByVal selected As Boolean, ByVal focused As Boolean, ByVal enabled As Boolean,
                       ByVal foreColor As Color)
            Me.Graphics = graphics
            Me.Cell = cell
            Me.Table = table
            Me.ColumnIndex = columnIndex
            Me.CellRect = cellRect
            Me.Selected = selected
            Me.Focused = focused
            Me.Enabled = enabled
            Me.ForeColor = foreColor
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Cell As Cell
        Public ReadOnly Property Table As Table
        ''' <summary>True for the cell that has the keyboard focus.</summary>
        Public ReadOnly Property Focused As Boolean
        Public ReadOnly Property Enabled As Boolean

        Friend ReadOnly Property ColumnIndex As Integer
        Friend ReadOnly Property CellRect As Rectangle
        Friend ReadOnly Property Selected As Boolean
        Friend ReadOnly Property ForeColor As Color
    End Class

End Namespace
