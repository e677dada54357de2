Imports System.Data.SQLite

Namespace QueryBuilder
    ''' <summary>
    ''' Carries the four command stages for altering an entity table: one before the transaction, a
    ''' sequence inside it, a check inside it, and one after it. It only stores them; running them
    ''' in that order is left to the caller.
    ''' </summary>
    Public Class AlterEntityTableSQLiteCommands
        Private _BeforeTransactionTurnOffFK As SQLiteCommand
        Private _InTransaction As IEnumerable(Of SQLiteCommand)
        Private _InTransactionVerifyFK As SQLiteCommand
        Private _AfterTransactionTurnOnFK As SQLiteCommand
        ''' <summary>
        ''' Arguments are stored as given, with no null checks. InTransaction keeps the same
        ''' enumerable, so a lazy sequence is evaluated each time the caller enumerates it.
        ''' </summary>
        Sub New(beforeTransactionTurnOffFK As SQLiteCommand, inTransaction As IEnumerable(Of SQLiteCommand), InTransactionVerifyFK As SQLiteCommand, afterTransactionTurnOnFK As SQLiteCommand)
            _BeforeTransactionTurnOffFK = beforeTransactionTurnOffFK
            _InTransaction = inTransaction
            _InTransactionVerifyFK = InTransactionVerifyFK
            _AfterTransactionTurnOnFK = afterTransactionTurnOnFK
        End Sub
        Public ReadOnly Property BeforeTransactionTurnOffFK As SQLiteCommand
            Get
                Return _BeforeTransactionTurnOffFK
            End Get
        End Property

        Public ReadOnly Property InTransaction As IEnumerable(Of SQLiteCommand)
            Get
                Return _InTransaction
            End Get
        End Property
        Public ReadOnly Property InTransactionVerifyFK As SQLiteCommand
            Get
                Return _InTransactionVerifyFK
            End Get
        End Property

        Public ReadOnly Property AfterTransactionTurnOnFK As SQLiteCommand
            Get
                Return _AfterTransactionTurnOnFK
            End Get
        End Property
    End Class
End Namespace
