Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
''' <summary>
''' Time-field operator for absent values; it declares no value properties or display text of its
''' own.
''' </summary>
<DisplayOrder(10)> _
<DatabaseId(1103)> _
<LocOperatorName("Null")> _
Public Class TimeFieldIsNullOperator
    Inherits BaseOperator
    Implements ITimeOperator

    Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
