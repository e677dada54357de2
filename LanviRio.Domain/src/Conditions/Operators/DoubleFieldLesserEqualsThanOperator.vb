Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is lesser or equal than the give value.
    ''' </summary>
    <DisplayOrder(24)>
    <DatabaseId(610)>
    <LocOperatorName("LesserEqualsThan")>
    Public Class DoubleFieldLesserEqualsThanOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
