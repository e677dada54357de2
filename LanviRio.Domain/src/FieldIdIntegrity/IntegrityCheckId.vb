Imports LanviRio.Domain.Dirty

Namespace FieldIdIntegrity
    ''' <summary>
    ''' Pairs an id that could not be resolved with how many times it occurred. Both values are
    ''' fixed when the object is built.
    ''' </summary>
    Public Class IntegrityCheckId
        Inherits DirtyBase

        Sub New(unknownId As Integer, count As Integer)
            MyBase.New
            _UnknownId = unknownId
            _Count = count
        End Sub

        Public ReadOnly Property UnknownId As Integer

        Public ReadOnly Property Count As Integer

    End Class

End Namespace
