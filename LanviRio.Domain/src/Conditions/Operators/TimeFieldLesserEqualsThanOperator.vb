Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for lesser-or-equal; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(31)> _
<DatabaseId(1110)> _
<LocOperatorName("LesserEqualsThan")> _
Public Class TimeFieldLesserEqualsThanOperator
    Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
