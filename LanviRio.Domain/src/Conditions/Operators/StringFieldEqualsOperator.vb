Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a fields value is equal to the given value.
    ''' (No case sensitive compare)
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(1)>
    <LocOperatorName("Equals")>
    Public Class StringFieldEqualsOperator
        Inherits StringFieldSingleValueOperator
    End Class
End Namespace
