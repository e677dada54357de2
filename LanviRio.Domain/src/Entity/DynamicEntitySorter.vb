Namespace Entity

    ''' <summary>
    ''' Orders dynamic entities by the value of the property whose name matches a field definition,
    ''' read through reflection.
    ''' </summary>
    Public Class DynamicEntitySorter

        ''' <summary>
        ''' The property type must implement IComparable for sorting to happen; otherwise the source
        ''' comes back unchanged. Precondition: entType has a public property named field.Name, or
        ''' propInfo is Nothing and the check fails.
        ''' </summary>
        Shared Function SortOrDefault(ByVal entType As Type, ByVal source As IEnumerable(Of DynamicEntityBase), ByVal field As FieldDefinition.IBaseFieldDefinition, ByVal sortOrder As System.ComponentModel.ListSortDirection) As IEnumerable(Of DynamicEntityBase)

            Dim propInfo As System.Reflection.PropertyInfo = entType.GetProperty(field.Name)
            If GetType(System.IComparable).IsAssignableFrom(propInfo.PropertyType) = True Then
                Return Sort(entType, source, field, sortOrder)
            Else
                Return source
            End If

        End Function

        ''' <summary>
        ''' Unlike SortOrDefault, this checks nothing, so property values that the default comparer
        ''' cannot compare fail when the result is enumerated. The result is a deferred LINQ query,
        ''' so the ordering runs each time it is enumerated, and property values are read through
        ''' reflection when it runs.
        ''' </summary>
        Shared Function Sort(ByVal entType As Type, ByVal source As IEnumerable(Of DynamicEntityBase), ByVal field As FieldDefinition.IBaseFieldDefinition, ByVal sortOrder As System.ComponentModel.ListSortDirection) As IEnumerable(Of DynamicEntityBase)

            Dim propInfo As System.Reflection.PropertyInfo = entType.GetProperty(field.Name)
            If sortOrder = System.ComponentModel.ListSortDirection.Ascending Then
                Return source.OrderBy(Function(x) propInfo.GetValue(x, Nothing))
            Else
                Return source.OrderByDescending(Function(x) propInfo.GetValue(x, Nothing))
            End If

        End Function

    End Class


End Namespace
