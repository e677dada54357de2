Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for strictly greater; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(20)> _
<DatabaseId(1107)> _
<LocOperatorName("GreaterThan")> _
Public Class TimeFieldGreaterThanOperator
   Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
