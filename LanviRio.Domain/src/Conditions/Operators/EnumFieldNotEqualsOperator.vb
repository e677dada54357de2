Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Operator that checks if a enum fields value is not equal the given key.
    ''' </summary>
    <DisplayOrder(2)>
    <DatabaseId(802)>
    <LocOperatorName("NotEquals")>
    Public Class EnumFieldNotEqualsOperator
        Inherits EnumFieldSingleValueOperator

    End Class
End Namespace
