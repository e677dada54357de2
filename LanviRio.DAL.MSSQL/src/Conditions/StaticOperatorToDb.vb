Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators

Namespace Conditions

    ''' <summary>
    ''' Translates a condition operator into a SqlCommand tied to one condition id, choosing the
    ''' builder by the operator's concrete type.
    ''' </summary>
    Public Class StaticOperatorToDb
        Inherits BaseOperatorToDb

        ''' <summary>
        ''' Dispatch compares the exact runtime type name as a string, so a subclass or a renamed
        ''' operator type falls to Case Else; that branch calls AssertNotimplemented with the name
        ''' and returns Nothing if that call returns.
        ''' </summary>
        Public Overrides Function GetOperatorSqlCommand(op As IOperator, conditionId As Integer) As SqlCommand
            ' A fresh OperatorToDbInfo is created for each call, so commands never share
            ' parameters or query text across conditions.
            Dim cmdInfo As New OperatorToDbInfo(conditionId)
            Select Case op.GetType.Name
                Case "StringFieldSingleValueOperator"
                    Return GetSqlCommand_StringFieldSingleValueOperator(DirectCast(op, StringFieldSingleValueOperator), cmdInfo)
                Case "StringFieldMultipleValueOperator"
                    Return GetSqlCommand_StringFieldMultipleValueOperator(DirectCast(op, StringFieldMultipleValueOperator), cmdInfo)
                Case "IntegerFieldSingleValueOperator"
                    Return GetSqlCommand_IntegerFieldSingleValueOperator(DirectCast(op, IntegerFieldSingleValueOperator), cmdInfo)
                Case Else
                    AssertNotimplemented(op.GetType.Name)
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Each builder follows the same order: add the value query, finalize, then return the
        ''' command held by cmdInfo.
        ''' </summary>
        Public Function GetSqlCommand_StringFieldSingleValueOperator(op As StringFieldSingleValueOperator, cmdInfo As OperatorToDbInfo) As SqlCommand
            AddStringValueQuery(cmdInfo, op.Value, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command
        End Function

        Public Function GetSqlCommand_StringFieldMultipleValueOperator(op As StringFieldMultipleValueOperator, cmdInfo As OperatorToDbInfo) As SqlCommand
            AddStringListValueQuery(cmdInfo, op.Values, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command
        End Function

        Public Function GetSqlCommand_IntegerFieldSingleValueOperator(op As IntegerFieldSingleValueOperator, cmdInfo As OperatorToDbInfo) As SqlCommand
            AddIntegerValueQuery(cmdInfo, op.Value, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command
        End Function

    End Class

End Namespace
