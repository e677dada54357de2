Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for inequality; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(2)> _
<DatabaseId(1102)> _
<LocOperatorName("NotEquals")> _
Public Class TimeFieldNotEqualsOperator
    Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
