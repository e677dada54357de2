Imports System.ComponentModel

Namespace Entity
    Partial Public MustInherit Class StaticEntityBase : Inherits EntityBase

        ''' <summary>
        ''' Reads the same _id field that GetId and SetId use, so 0 and -1 here mean new and
        ''' orphaned. The Friend setter limits assignment to this assembly, and it does not mark the
        ''' entity dirty.
        ''' </summary>
        <Browsable(False)>
        Public Property Id As Integer
            Get
                Return _id
            End Get
            Friend Set(value As Integer)
                _id = value
            End Set
        End Property

        ''' <summary>
        ''' Shares _modified with GetModifiedDate and SetModifiedDate; MarkNew and MarkOrphaned
        ''' reset it to Date.MinValue.
        ''' </summary>
        <Browsable(False)>
        Public Property Modified As DateTime
            Get
                Return _modified
            End Get
            Friend Set(value As DateTime)
                _modified = value
            End Set
        End Property

        Public Overrides Function GetId() As Integer
            Return _id
        End Function

        Friend Overrides Sub SetId(ByVal id As Integer)
            Me._id = id
        End Sub

        Public Overrides Function GetModifiedDate() As DateTime
            Return _modified
        End Function

        Friend Overrides Sub SetModifiedDate(ByVal modifed As DateTime)
            Me._modified = modifed
        End Sub

    End Class
End Namespace
