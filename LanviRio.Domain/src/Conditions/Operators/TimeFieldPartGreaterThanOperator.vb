Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-part operator for strictly greater; its value, part and display text come from
''' TimeFieldPartSingleValueOperator.
''' </summary>
<DisplayOrder(120)> _
<DatabaseId(1207)> _
<LocOperatorName("TimePartGreaterThan")> _
Public Class TimeFieldPartGreaterThanOperator
    Inherits TimeFieldPartSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
