Imports LanviRio.Domain.Dirty

Namespace Conditions.Properties

''' <summary>
''' Abstract base for a condition property. It inherits dirty tracking and binds each IProperty
''' member to an abstract member that subclasses supply. It also provides one shared helper that
''' raises InvalidConstraintException for operator type checks.
''' </summary>
Public MustInherit Class BaseProperty
    Inherits DirtyBase
    Implements IProperty

    #Region "Methods"

''' <summary>
''' Protected, so only subclasses can construct it.
''' </summary>
Protected Sub New()
    MyBase.New()
End Sub

    Public MustOverride Property [Operator]() As Operators.IOperator Implements IProperty.Operator

    Public MustOverride ReadOnly Property EntityFieldId() As Integer Implements IProperty.EntityFieldId

    Public MustOverride Function DisplayField() As String Implements IProperty.DisplayField

    Public MustOverride Function DisplayOperator() As String Implements IProperty.DisplayOperator

    Public MustOverride Function DisplayValues() As String Implements IProperty.DisplayValues

    Public MustOverride Sub ValidateOperator() Implements IProperty.ValidateOperator

    Public MustOverride Function IsEmpty() As Boolean Implements IProperty.IsEmpty

    Protected Sub AssertIfNoMatch(ByVal fieldType As Type, ByVal allowedOperatorType As Type, ByVal currentOperatorType As Type)
        ' Throws when currentOperatorType.IsAssignableFrom(allowedOperatorType) is True, with a
        ' message that names the field type, the allowed type and the current type.
        If currentOperatorType.IsAssignableFrom(allowedOperatorType) = True Then
            Throw New InvalidConstraintException( _
                String.Format("Invalid operator assigned, type '{0}' only supports '{1}'. Not {2}", fieldType.Name, allowedOperatorType.Name, currentOperatorType.Name))
        End If
    End Sub
    #End Region

End Class
End Namespace
