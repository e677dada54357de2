Namespace ResultToEntityConverter

    ''' <summary>
    ''' Non-generic base, over DynamicEntityBase, that the runtime-generated converter types derive
    ''' from.
    ''' </summary>
    Public MustInherit Class EntityResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of Domain.Entity.DynamicEntityBase)

    End Class
End Namespace
