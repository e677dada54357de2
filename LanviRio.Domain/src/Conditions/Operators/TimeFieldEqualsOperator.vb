Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for equality; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(1)> _
<DatabaseId(1101)> _
<LocOperatorName("Equals")> _
Public Class TimeFieldEqualsOperator
    Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
