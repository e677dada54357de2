Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for strictly lesser; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(130)> _
<DatabaseId(1209)> _
<LocOperatorName("TimePartLesserThan")> _
Public Class TimeFieldPartLesserThanOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
