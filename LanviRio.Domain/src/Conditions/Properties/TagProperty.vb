Imports System.Data
Imports LanviRio.Domain.Conditions.Operators

Namespace Conditions.Properties
''' <summary>
''' Condition on an entity's tags rather than on a field. It reports field id -1 and the field name
''' "Tags", and holds an ITagOperator. The generic Operator property maps onto TagOperator, whose
''' setter marks the condition dirty and notifies. The WithEvents operator's MarkedDirty is
''' forwarded, so tag edits dirty the condition, and MarkClean cleans this object before its
''' operator.
''' </summary>
Public Class TagProperty
    Inherits BaseProperty

    Public Overrides Property [Operator]() As Operators.IOperator
        Get
            Return TagOperator
        End Get
        Set(ByVal value As Operators.IOperator)
            If value IsNot Nothing AndAlso Not TypeOf value Is ITagOperator Then
                Throw New InvalidConstraintException( _
                     String.Format("Invalid operator assigned, type '{0}' only supports '{1}'. Not {2}", "TagProperty", "ITagOperator", value.GetType.Name))
            End If
            TagOperator = DirectCast(value, ITagOperator)
        End Set
    End Property

    Private WithEvents _Operator As ITagOperator

    Public Property TagOperator() As ITagOperator
        Get
            Return _Operator
        End Get
        Set(ByVal value As ITagOperator)
            ' Assigning the WithEvents field moves the MarkedDirty handler from the old operator
            ' to the new one.
            _Operator = value
            MarkDirty()
            OnPropertyChanged("Operator")
        End Set
    End Property

    Public Overrides ReadOnly Property EntityFieldId() As Integer
        Get
            ' Fixed at -1, since no field definition is involved.
            Return -1
        End Get
    End Property

    Public Overrides Function DisplayField() As String
        Return "Tags"
    End Function

    Public Overrides Function DisplayOperator() As String
        ' Requires an operator to be assigned.
        Return [Operator].GetOperatorDisplayText
    End Function

    Public Overrides Function DisplayValues() As String
        Return [Operator].GetValuesDisplayText
    End Function

    Private Sub Operator_MarkedDirty( _
        ByVal sender As Object, _
        ByVal e As EventArgs) Handles _Operator.MarkedDirty

        MarkDirty()

    End Sub

    Public Overrides Sub MarkClean()
        MyBase.MarkClean()
        If _Operator Is Nothing Then
            Return
        End If
        _Operator.MarkClean()
    End Sub

    Public Overrides Sub ValidateOperator()
        If [Operator] Is Nothing Then
            Return
        End If

        ' A Nothing operator passes. Any other operator must implement ITagOperator, or an
        ' InvalidConstraintException names TagProperty, ITagOperator and the actual type.
        If Not TypeOf [Operator] Is ITagOperator Then
            Throw New InvalidConstraintException( _
                 String.Format("Invalid operator assigned, type '{0}' only supports '{1}'. Not {2}", "TagProperty", "ITagOperator", [Operator].GetType.Name))
        End If
    End Sub

    Public Overrides Function IsEmpty() As Boolean
        ' No operator counts as empty. Otherwise the operator decides, and for
        ' TagMultipleValueOperator that means no tags are selected.
        If TagOperator Is Nothing Then
            Return True
        End If
        Return TagOperator.IsEmpty
    End Function
End Class
End Namespace
