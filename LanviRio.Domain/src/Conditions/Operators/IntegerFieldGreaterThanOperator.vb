Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is greater than the given value.
    ''' </summary>
    <DisplayOrder(21)>
    <DatabaseId(107)>
    <LocOperatorName("GreaterThan")>
    Public Class IntegerFieldGreaterThanOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
