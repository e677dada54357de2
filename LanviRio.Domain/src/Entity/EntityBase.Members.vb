Namespace Entity
    ''' <summary>
    ''' Identity members every entity supplies: StaticEntityBase keeps id and modified date in
    ''' fields, the DAL test entities override them, and the types emitted by the entity loader
    ''' (LanviRio.Loader.Entity) get them from their Id and Modified field loaders.
    ''' </summary>
    Partial Public MustInherit Class EntityBase

        Protected disposedValue As Boolean

        Public MustOverride Function GetId() As Integer

        Friend MustOverride Sub SetId(ByVal id As Integer)

        Public MustOverride Function GetModifiedDate() As DateTime

        Friend MustOverride Sub SetModifiedDate(ByVal modified As DateTime)

        ''' <summary>
        ''' Text that names the entity in lists, trees and messages.
        ''' </summary>
        Public MustOverride Function ToDisplayString() As String

    End Class
End Namespace
