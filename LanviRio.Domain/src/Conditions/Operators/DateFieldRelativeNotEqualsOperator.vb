Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that specifies if a date field value is not equal to the given date. 
    ''' </summary>
    <DisplayOrder(202)>
    <DatabaseId(1002)>
    <LocOperatorName("DateRelativeNotEquals")>
    Public Class DateFieldRelativeNotEqualsOperator
        Inherits DateFieldRelativeSingleValueOperator

    End Class
End Namespace
