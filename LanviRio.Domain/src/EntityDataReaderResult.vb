''' <summary>
''' Read-only bundle of an entity collection plus a count and an overflow flag, stored as given,
''' with no check that Count matches Entities.
''' </summary>
Public Class EntityDataReaderResult(Of T As Dirty.IDirtyBase)

    Public ReadOnly Entities As IEntityCollection(Of T)
    Public ReadOnly Count As Integer
    Public ReadOnly Overflow As Boolean

    Public Sub New(ByVal entities As IEntityCollection(Of T), ByVal count As Integer, ByVal overflow As Boolean)
        Me.Entities = entities
        Me.Count = count
        Me.Overflow = overflow
    End Sub

End Class
