Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.FieldDefinition

Namespace Conditions.Properties
''' <summary>
''' Condition that pairs a field definition with an operator. Assigning Operator stores it, checks
''' it against the operator base type declared on the field's class, and then marks the condition
''' dirty and notifies. Because _Operator is WithEvents, the new operator's MarkedDirty is rewired
''' to this object. Display text and emptiness are delegated to the field and the operator.
''' </summary>
Public Class FieldProperty
    Inherits BaseProperty

    ''' <summary>
    ''' Setting Field neither marks the condition dirty nor revalidates, so an operator that is
    ''' already assigned is checked again only on the next Operator assignment.
    ''' </summary>
    Public Property Field() As IBaseFieldDefinition
        Get
            Return _Field
        End Get
        Set(ByVal value As IBaseFieldDefinition)
            _Field = value
        End Set
    End Property
    Private _Field As IBaseFieldDefinition

    Public Overrides Property [Operator]() As Operators.IOperator
        Get
            Return _Operator
        End Get
        Set(ByVal value As Operators.IOperator)
            ' Stored before validation because ValidateOperator reads the property. If validation
            ' throws, the new operator stays assigned but the dirty mark and notification are
            ' skipped.
            _Operator = value
            ValidateOperator()
            MarkDirty()
            OnPropertyChanged("Operator")
        End Set
    End Property
    Private WithEvents _Operator As Operators.IOperator

    Public Overrides ReadOnly Property EntityFieldId() As Integer
        Get
            ' Requires Field to be set; the id comes straight from the field definition.
            Return Field.Id
        End Get
    End Property

    Public Overrides Function DisplayField() As String 
        Return Field.Name
    End Function

    Public Overrides Function DisplayOperator() As String
        Return [Operator].GetOperatorDisplayText
    End Function

    Public Overrides Function DisplayValues() As String
        Return [Operator].GetValuesDisplayText
    End Function

    Public Overrides Sub ValidateOperator()

        If Field IsNot Nothing Then
            ' Once Field is set, an operator is required, because a Nothing operator throws at
            ' GetType.
            Dim opt As Type = [Operator].GetType
            Dim fpt As Type = Field.GetType

            ' The field's class must carry OperatorBaseTypeAttribute, or First throws. Only the
            ' first such attribute is used.
            Dim attrb As Attributes.OperatorBaseTypeAttribute = CType(fpt.GetCustomAttributes(GetType(Attributes.OperatorBaseTypeAttribute), False).First, Attributes.OperatorBaseTypeAttribute)
            AssertIfNoMatch(fpt, attrb.OpType, opt)
        End If

    End Sub

    Private Sub Operator_MarkedDirty( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles _Operator.MarkedDirty

        ' Lets edits inside the operator, such as a changed value or tag, dirty the whole
        ' condition.
        MarkDirty()

    End Sub

    Public Overrides Sub MarkClean()
        ' Cleans this object first and then its operator, if there is one.
        MyBase.MarkClean()
        If _Operator Is Nothing Then
            Return
        End If
        _Operator.MarkClean()
    End Sub

    Public Overrides Function IsEmpty() As Boolean
        ' A missing field or operator counts as empty; otherwise the operator decides.
        If _Field Is Nothing Or _Operator Is Nothing Then
            Return True
        End If
        Return _Operator.IsEmpty
    End Function
End Class
End Namespace
