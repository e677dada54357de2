Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Check if an integer fields value is lesser than the given value.
    ''' </summary>
    <DisplayOrder(23)>
    <DatabaseId(109)>
    <LocOperatorName("LesserThan")>
    Public Class IntegerFieldLesserThanOperator
        Inherits IntegerFieldSingleValueOperator

    End Class
End Namespace
