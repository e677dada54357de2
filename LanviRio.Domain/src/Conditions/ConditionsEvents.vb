Namespace Conditions

  ''' <summary>
  ''' Carries the ConditionContainer given at construction. The property is read-only, so handlers
  ''' can read it but not replace it.
  ''' </summary>
  Public Class ConditionContainerEventsArgs
    Inherits EventArgs

    Public Sub New(ByVal cc As ConditionContainer)
      _ConditionContainer = cc
    End Sub

    Private _ConditionContainer As ConditionContainer
    Public ReadOnly Property ConditionContainer() As ConditionContainer
      Get
        Return _ConditionContainer
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Same pattern for a single Condition: set once in the constructor and read-only afterwards.
  ''' </summary>
  Public Class ConditionEventsArgs
    Inherits EventArgs

    Public Sub New(ByVal cond As Condition)
      _Condition = cond
    End Sub

    Private _Condition As Condition
    Public ReadOnly Property Condition() As Condition
      Get
        Return _Condition
      End Get
    End Property
  End Class

End Namespace
