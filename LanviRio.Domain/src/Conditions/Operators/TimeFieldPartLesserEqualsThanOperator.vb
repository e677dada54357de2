Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for lesser-or-equal; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(131)> _
<DatabaseId(1210)> _
<LocOperatorName("TimePartLesserEqualsThan")> _
Public Class TimeFieldPartLesserEqualsThanOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
