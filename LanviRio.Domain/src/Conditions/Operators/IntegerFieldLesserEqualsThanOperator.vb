Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is lesser of equals than the given value.
    ''' </summary>
    <DisplayOrder(24)>
    <DatabaseId(110)>
    <LocOperatorName("LesserEqualsThan")>
    Public Class IntegerFieldLesserEqualsThanOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
