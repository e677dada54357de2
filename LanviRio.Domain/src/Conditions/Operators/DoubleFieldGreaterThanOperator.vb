Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is greater than the give value.
    ''' </summary>
    <DisplayOrder(21)>
    <DatabaseId(607)>
    <LocOperatorName("GreaterThan")>
    Public Class DoubleFieldGreaterThanOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
