Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is lesser than the give value.
    ''' </summary>
    <DisplayOrder(23)>
    <DatabaseId(609)>
    <LocOperatorName("LesserThan")>
    Public Class DoubleFieldLesserThanOperator
        Inherits DoubleFieldSingleValueOperator

    End Class
End Namespace
