Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for greater-or-equal; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(21)> _
<DatabaseId(1108)> _
<LocOperatorName("GreaterEqualsThan")> _
Public Class TimeFieldGreaterEqualsThanOperator
   Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
