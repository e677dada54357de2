Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that specifies if a date field value is lesser or equals than the given date.
    ''' </summary>
    <DisplayOrder(231)>
    <DatabaseId(1010)>
    <LocOperatorName("DateRelativeLesserEqualsThan")>
    Public Class DateFieldRelativeLesserEqualsThanOperator
        Inherits DateFieldRelativeSingleValueOperator

    End Class
End Namespace
