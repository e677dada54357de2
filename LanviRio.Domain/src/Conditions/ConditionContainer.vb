Namespace Conditions
    ''' <summary>
    ''' Baseclass for Condition Containers
    ''' </summary>
    Partial Public Class ConditionContainer
        Inherits Entity.StaticEntityBase


#Region "Declared variables"

        ''' <summary>
        ''' New containers join their children with AND until ConditionsOperator is set.
        ''' </summary>
        Private _conditionsOperator As ConditionsOperatorEnum = ConditionsOperatorEnum.And
        ''' <summary>
        ''' Created inline and declared WithEvents so PropertyMarkedDirty receives changes to both
        ''' the collection and its items.
        ''' </summary>
        Private WithEvents _conditions As New EntityCollection(Of Condition)
        Private WithEvents _conditionContainers As New EntityCollection(Of ConditionContainer)

#End Region


#Region "Properties"


        Public Property ConditionsOperator() As ConditionsOperatorEnum
            Get
                Return _conditionsOperator
            End Get
            Set(ByVal value As ConditionsOperatorEnum)
                _conditionsOperator = value
                ' Changing the operator only marks the container dirty. Unlike the condition
                ' setters, it raises no property-changed notification.
                MarkDirty()
            End Set
        End Property


        Public ReadOnly Property Conditions() As IEntityCollection(Of Condition)
            Get
                ' Returns the live collection, so additions and removals by callers raise the
                ' events handled in PropertyMarkedDirty.
                Return _conditions
            End Get
        End Property

        Public ReadOnly Property ConditionContainers() As IEntityCollection(Of ConditionContainer)
            Get
                Return _conditionContainers
            End Get
        End Property



#End Region

#Region "Methods"


        Public Overrides Function ToDisplayString() As String
            Return "[Condition Container]"
        End Function

        Public Function DisplayOperator() As String
            ' The value 0 gives AND, Or gives OR, and any other value gives an empty
            ' string.
            If ConditionsOperator = 0 Then
                Return "AND"
            ElseIf ConditionsOperator = ConditionsOperatorEnum.Or Then
                Return "OR"
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' Lists child containers first, each as a fixed label, then each condition's field text,
        ''' separated by commas. One container plus conditions on fields A and B gives "Condition
        ''' Container, A, B".
        ''' </summary>
        Public Function DisplayValues() As String
            Dim sb As New Text.StringBuilder
            Dim First As Boolean = True

            For Each container As ConditionContainer In ConditionContainers
                If Not First Then
                    sb.Append(", ")
                End If
                sb.Append("Condition Container")
                First = False
            Next

            For Each cond As Condition In Conditions
                If Not First Then
                    sb.Append(", ")
                End If
                ' Each condition must have an EntityProperty here, because its DisplayField is
                ' read without a check.
                sb.Append(cond.EntityProperty.DisplayField)
                First = False
            Next

            Return sb.ToString()
        End Function

        Private Sub PropertyMarkedDirty(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles _conditions.MarkedDirty, _conditions.ItemMarkedDirty, _
                    _conditionContainers.MarkedDirty, _conditionContainers.ItemMarkedDirty

            ' Collection changes and changes inside any child condition or nested container all
            ' land here and dirty this container.
            MarkDirty()
        End Sub

        ''' <summary>
        ''' Overridden to also mark all Dirty child objects as not dirty.
        ''' </summary>
        ''' <remarks>NOTE: If overriding or sealing this in a child class, we MUST call the base version!</remarks>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()

            'Mark all child business objects clean
            _conditions.MarkClean(True)
            ' Cleans the children after the container itself, passing True for both the condition
            ' collection and the nested container collection.
            _conditionContainers.MarkClean(True)

        End Sub

        ''' <summary>
        ''' Indicates if this condition container or its childs are empty. empty conditions or conditioncontainers have no properties that need to be set, and therefore must be removed.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function IsEmpty() As Boolean
            'If there exists a condition, then it is not empty
            If _conditions.Any Then
                ' Any condition counts, even one whose own IsEmpty would return True.
                Return False
            End If

            'If there exists a conditionContainer which is not empty, then this containers (and so the conditioncontainer) as well
            For Each childContainer In _conditionContainers
                ' Recurses down the tree, so one non-empty nested container at any depth makes
                ' this container non-empty.
                If Not childContainer.IsEmpty Then
                    Return False
                End If
            Next

            ' Reached with no conditions and only empty nested containers, or none at all.
            Return True
        End Function
#End Region

    End Class

End Namespace
