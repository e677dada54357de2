Imports LanviRio.Domain.Dirty

Namespace Scheme

    ''' <summary>
    ''' Holds one column of a foreign key, with its fields numbered 0 to 7 as the converter reads
    ''' them. A key over several columns gives several objects with the same Id, ordered by Seq. For
    ''' example, a two-column key yields Seq 0 and Seq 1. Values are set only in the constructor and
    ''' every property is read-only, so nothing here changes the object after construction.
    ''' </summary>
    Public Class SchemeFKColumn
        Inherits DirtyBase

        Private _Id As Integer '0 - The id of the table's FK that this column belongs to.
        Private _Seq As Integer '1 - The numerical order of the column within the FK.
        Private _Table As String '2 - The table to which this column points.
        Private _From As String '3 - The column in this constraint's table.
        Private _To As String '4 - The column in the external table.
        Private _On_Update As String '5 - The action taken when the external table is updated.
        Private _On_Delete As String '6 - The action taken when the external table's row is deleted.
        Private _Match As String '7 - The MATCH clause of the constraint.

        ''' <summary>
        ''' Parameters follow the field order 0 to 7, which is also the order in which
        ''' SchemeFKResultToEntityConverter reads them. The parameter to is bracketed because To is
        ''' a keyword.
        ''' </summary>
        Public Sub New(id As Integer, seq As Integer, table As String, from As String, [to] As String, on_update As String, on_delete As String, match As String)
            _Id = id
            _Seq = seq
            _Table = table
            _From = from
            _To = [to]
            _On_Update = on_update
            _On_Delete = on_delete
            _Match = match
        End Sub

        Public ReadOnly Property Id As Integer
            Get
                Return _Id
            End Get
        End Property

        Public ReadOnly Property Seq As Integer
            Get
                Return _Seq
            End Get
        End Property

        Public ReadOnly Property Table As String
            Get
                Return _Table
            End Get
        End Property

        Public ReadOnly Property From As String
            Get
                Return _From
            End Get
        End Property

        ''' <summary>
        ''' Bracketed because To is a keyword; callers still write .To.
        ''' </summary>
        Public ReadOnly Property [To] As String
            Get
                Return _To
            End Get
        End Property

        ''' <summary>
        ''' Update and delete actions are kept as the raw text from the row and are not parsed into
        ''' any type.
        ''' </summary>
        Public ReadOnly Property On_Update As String
            Get
                Return _On_Update
            End Get
        End Property

        Public ReadOnly Property On_Delete As String
            Get
                Return _On_Delete
            End Get
        End Property

        Public ReadOnly Property Match As String
            Get
                Return _Match
            End Get
        End Property
    End Class

End Namespace
