Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is greater or equals than the given value.
    ''' </summary>
    <DisplayOrder(22)>
    <DatabaseId(108)>
    <LocOperatorName("GreaterEqualsThan")>
    Public Class IntegerFieldGreaterEqualsThanOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
