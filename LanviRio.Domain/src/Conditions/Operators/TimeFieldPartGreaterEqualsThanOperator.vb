Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for greater-or-equal; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(121)> _
<DatabaseId(1208)> _
<LocOperatorName("TimePartGreaterEqualsThan")> _
Public Class TimeFieldPartGreaterEqualsThanOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
