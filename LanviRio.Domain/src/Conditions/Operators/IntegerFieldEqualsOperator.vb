Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is equal to the value.
    ''' </summary>
    <DisplayOrder(1)>
    <DatabaseId(101)>
    <LocOperatorName("Equals")>
    Public Class IntegerFieldEqualsOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
