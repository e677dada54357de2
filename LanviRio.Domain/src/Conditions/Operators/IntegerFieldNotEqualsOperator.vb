Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is not equal to the value.
    ''' </summary>
    <DisplayOrder(2)>
    <DatabaseId(102)>
    <LocOperatorName("NotEquals")>
    Public Class IntegerFieldNotEqualsOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
