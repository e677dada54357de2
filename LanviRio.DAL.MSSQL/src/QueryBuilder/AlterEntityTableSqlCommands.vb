Imports Microsoft.Data

Namespace QueryBuilder
    ''' <summary>
    ''' Holds the commands for one table change in four slots whose names give their run order:
    ''' turning off foreign keys before a transaction, the commands inside it, a key check inside
    ''' it, and turning keys back on afterwards. It only stores them, and callers run them.
    ''' </summary>
    Public Class AlterEntityTableSqlCommands

        Public Sub New(beforeTransactionTurnOffFK As SqlClient.SqlCommand,
                       inTransaction As IEnumerable(Of SqlClient.SqlCommand),
                       InTransactionVerifyFK As SqlClient.SqlCommand,
                       afterTransactionTurnOnFK As SqlClient.SqlCommand)
            Me.BeforeTransactionTurnOffFK = beforeTransactionTurnOffFK
            Me.InTransaction = inTransaction
            Me.InTransactionVerifyFK = InTransactionVerifyFK
            Me.AfterTransactionTurnOnFK = afterTransactionTurnOnFK
        End Sub

        Public ReadOnly Property BeforeTransactionTurnOffFK As SqlClient.SqlCommand

        Public ReadOnly Property InTransaction As IEnumerable(Of SqlClient.SqlCommand)

        Public ReadOnly Property InTransactionVerifyFK As SqlClient.SqlCommand

        Public ReadOnly Property AfterTransactionTurnOnFK As SqlClient.SqlCommand

    End Class
End Namespace
