Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that checks if a date field value is greater than the given date. 
    ''' </summary>
    <DisplayOrder(220)>
    <DatabaseId(1007)>
    <LocOperatorName("DateRelativeGreaterThan")>
    Public Class DateFieldRelativeGreaterThanOperator
        Inherits DateFieldRelativeSingleValueOperator

    End Class
End Namespace
