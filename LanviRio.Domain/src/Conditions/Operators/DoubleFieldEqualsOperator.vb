Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is equal to the give value.
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(601)>
    <LocOperatorName("Equals")>
    Public Class DoubleFieldEqualsOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
