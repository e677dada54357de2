Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is not equal to the give value.
    ''' </summary>
    <DisplayOrder(2)>
    <DatabaseId(602)>
    <LocOperatorName("NotEquals")>
    Public Class DoubleFieldNotEqualsOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
