Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that checks if a date field value is lesser than the given date.
    ''' </summary>
    <DisplayOrder(230)>
    <DatabaseId(1009)>
    <LocOperatorName("DateRelativeLesserThan")>
    Public Class DateFieldRelativeLesserThanOperator
        Inherits DateFieldRelativeSingleValueOperator

    End Class
End Namespace
