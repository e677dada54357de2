Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Extensions
Imports LanviRio.Domain.Conditions

Namespace Filter
    ''' <summary>
    ''' A filter made of a condition tree plus a set of list columns. Dirty marks raised by either
    ''' part bubble up into this filter's own dirty flag.
    ''' </summary>
    Public Class EntityFilter
        Inherits Filter

#Region "Constructors"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets the generated backing field of the read-only ConditionsReadOnly property, which
        ''' otherwise stays False.
        ''' </summary>
        Public Sub New(conditionsReadOnly As Boolean)
            _ConditionsReadOnly = conditionsReadOnly
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' An empty root container is created with the filter. Because the field is WithEvents,
        ''' assigning a new root through the setter unhooks the old instance and hooks the new one
        ''' automatically.
        ''' </summary>
        Private WithEvents _conditionRoot As New ConditionContainer

        Public Property ConditionRoot As ConditionContainer
            Get
                Return _conditionRoot
            End Get
            Set
                _conditionRoot = Value
                MarkDirty()
                OnPropertyChanged("ConditionRoot")
            End Set
        End Property

        ''' <summary>
        ''' This starts as Nothing. Columns must be assigned before MarkClean is called, because
        ''' MarkClean calls into it directly.
        ''' </summary>
        Private WithEvents _columns As EntityListColumnCollectionDynamic

        Public Property Columns As EntityListColumnCollectionDynamic
            Get
                Return _columns
            End Get
            Set
                _columns = Value
                MarkDirty()
                OnPropertyChanged("Columns")
            End Set
        End Property

        Private _isTimeDependant As Boolean
        Private _isTimeDependantLoaded As Boolean

        ''' <summary>
        ''' The result is computed on the first read and cached. Later changes to ConditionRoot or
        ''' its conditions do not reset the cache, so the value describes the tree as it was at that
        ''' first read.
        ''' </summary>
        Public ReadOnly Property IsTimeDependant As Boolean
            Get
                If _isTimeDependantLoaded = True Then Return _isTimeDependant

                _isTimeDependant = IsConditionContainerTimeDependant(Me.ConditionRoot)
                _isTimeDependantLoaded = True
                Return _isTimeDependant
            End Get
        End Property

        Public ReadOnly Property ConditionsReadOnly As Boolean = False

#End Region

#Region "Methods"

        ''' <summary>
        ''' Depth-first search that stops at the first condition whose operator is time dependent.
        ''' For example, a root with no direct conditions and one sub-container holding such an
        ''' operator returns True, while an empty container returns False. Every condition must have
        ''' a non-null EntityProperty and Operator.
        ''' </summary>
        Private Function IsConditionContainerTimeDependant(cc As ConditionContainer) As Boolean
            For Each c In cc.Conditions
                If c.EntityProperty.Operator.IsTimeDependant Then
                    Return True
                End If
            Next
            For Each subCC In cc.ConditionContainers
                If IsConditionContainerTimeDependant(subCC) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' A dirty mark from the condition tree or from the column set marks the whole filter
        ''' dirty.
        ''' </summary>
        Private Sub PropertyMarkedDirty(sender As Object, e As EventArgs) Handles _conditionRoot.MarkedDirty,
                                                                                  _columns.MarkedDirty
            MarkDirty()
        End Sub

        ''' <summary>
        ''' Clears the filter itself first, then its two parts, so a later save does not leave
        ''' either part flagged as unsaved.
        ''' </summary>
        Public Overrides Sub MarkClean()
            MyBase.MarkClean()
            _conditionRoot.MarkClean()
            _columns.MarkClean()
        End Sub

#End Region

    End Class

End Namespace
