Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is not equal to the given value.
    ''' (No case sensitive compare)
    ''' </summary>
    <DisplayOrder(2)>
    <DatabaseId(2)>
    <LocOperatorName("NotEquals")>
    Public Class StringFieldNotEqualsOperator
        Inherits StringFieldSingleValueOperator
    End Class
End Namespace
