Imports System.Reflection.Emit

''' <summary>
''' Callers must invoke AppendConstructorIL first, because it defines TabPageField. The clear
''' and load emitters then read that field with Ldfld.
''' </summary>
Public Interface ITabPageLoader

    Sub AppendConstructorIL(
          ByVal tb As TypeBuilder,
          ByVal ctor0IL As ILGenerator,
          ByVal tabControlField As FieldBuilder,
          ByVal tabPageIdx As Integer)

    Sub AppendClearSummaryIL(ByVal methodClearSummaryIL As ILGenerator)
    Sub AppendLoadSummaryIL(ByVal methodLoadSummaryIL As ILGenerator)

    ReadOnly Property TabPageField() As FieldBuilder

End Interface
