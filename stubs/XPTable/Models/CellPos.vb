' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the position of a cell (row index, column index), and the grid-line choice of a table.

Namespace XPTable.Models

    Public Structure CellPos

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer

    End Structure

    Public Enum GridLines
        None
        Both
    End Enum

    ''' <summary>Binding of data-source columns to table columns; the forms' designers set one, the
    ''' project binds no data source, so it carries nothing.</summary>
    Public Class DataSourceColumnBinder
    End Class

End Namespace
