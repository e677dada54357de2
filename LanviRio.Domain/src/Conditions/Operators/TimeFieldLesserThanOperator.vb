Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for strictly lesser; its TimeOnly value and display text come from
''' TimeFieldSingleValueOperator.
''' </summary>
<DisplayOrder(30)> _
<DatabaseId(1109)> _
<LocOperatorName("LesserThan")> _
Public Class TimeFieldLesserThanOperator
    Inherits TimeFieldSingleValueOperator

    Sub New()
        MyBase.New
    End Sub

End Class
End Namespace
