Imports System.Text
Imports Microsoft.Data.SqlClient

Namespace Conditions
  Public Class OperatorToDbInfo

    Public Sub New(conditionId As Integer)
      _ConditionId = conditionId
    End Sub

    ReadOnly Property Command As New SqlCommand
    ReadOnly Property QueryBuilder As New StringBuilder
    Property Increment As Integer = 0
    ReadOnly Property ConditionId As Integer

    ''' <summary>
    ''' Copies the collected INSERT statements into Command.CommandText; run it after the last
    ''' Add…ValueQuery call, since later appends do not reach the command.
    ''' </summary>
    Public Sub FinalizeQueryCommand()
      Command.CommandText = QueryBuilder.ToString
    End Sub
  End Class
End Namespace
