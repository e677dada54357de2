Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for equality; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(101)> _
<DatabaseId(1201)> _
<LocOperatorName("TimePartEquals")> _
Public Class TimeFieldPartEqualsOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
