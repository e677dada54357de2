Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that checks if a date field value is greater or equals than the given date.
    ''' </summary>
    <DisplayOrder(221)>
    <DatabaseId(1008)>
    <LocOperatorName("DateRelativeGreaterEqualsThan")>
    Public Class DateFieldRelativeGreaterEqualsThanOperator
        Inherits DateFieldRelativeSingleValueOperator

    End Class
End Namespace
