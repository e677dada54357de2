Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for inequality; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(102)> _
<DatabaseId(1202)> _
<LocOperatorName("TimePartNotEquals")> _
Public Class TimeFieldPartNotEqualsOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
