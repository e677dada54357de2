Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is greater or equal than the give value.
    ''' </summary>
    <DisplayOrder(22)>
    <DatabaseId(608)>
    <LocOperatorName("GreaterEqualsThan")>
    Public Class DoubleFieldGreaterEqualsThanOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
