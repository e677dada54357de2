Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for values that are present; it declares no value properties or display text
''' of its own.
''' </summary>
<DisplayOrder(11)> _
<DatabaseId(1104)> _
<LocOperatorName("NotNull")> _
Public Class TimeFieldIsNotNullOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
