Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Operator that checks if a enum fields value is equal the given key.
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(801)>
    <LocOperatorName("Equals")>
    Public Class EnumFieldEqualsOperator
        Inherits EnumFieldSingleValueOperator

    End Class
End Namespace
