Namespace ResultToEntityConverter
''' <summary>
''' Closes the generic base over DynamicEntityBase, giving emitted converters one non-generic parent
''' to subclass and to look up helper methods on.
''' </summary>
Public MustInherit Class EntityResultToEntityConverter
    Inherits BaseResultToEntityConverter(Of Domain.Entity.DynamicEntityBase)

End Class
End Namespace
