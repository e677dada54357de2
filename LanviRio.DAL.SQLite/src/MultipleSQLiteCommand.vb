Imports System.Data.SQLite
Imports LanviRio.Domain.Entity

''' <summary>
''' Groups a main command with related commands and nested groups, so that disposing the group
''' disposes them together.
''' </summary>
Public Class MultipleSQLiteCommand
    Implements IDisposable

    Public MainEntity As EntityBase
    Public MainCommand As SQLiteCommand
    Public SubCommands As New List(Of SQLiteCommand)
    Public SubCommandsReturnsId As New List(Of SQLiteCommand)
    ''' <summary>
    ''' Each factory takes an Integer and yields commands; nothing in this class calls them.
    ''' </summary>
    Public SubCommandsRequiresId As New List(Of Func(Of Integer, IEnumerable(Of SQLiteCommand)))
    Public SubCommandsRequiresIdReturnsId As New List(Of Func(Of Integer, IEnumerable(Of SQLiteCommand)))
    Public SubCommandsMultiple As New List(Of MultipleSQLiteCommand)

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' This flag turns repeated Dispose calls into no-ops.
        If Not disposedValue Then
            If disposing Then

                If Me.MainCommand IsNot Nothing Then
                    MainCommand.Dispose()
                End If

                ' Only MainCommand, SubCommands, SubCommandsReturnsId and the nested groups are disposed here; each
                ' nested group disposes its own commands.
                For Each subcommand In SubCommands
                    subcommand.Dispose()
                Next
                For Each subcommand In SubCommandsReturnsId
                    subcommand.Dispose()
                Next
                For Each subcommand In SubCommandsMultiple
                    subcommand.Dispose()
                Next
                ' After disposal SubCommands is Nothing, so later code that enumerates it
                ' throws.
                SubCommands = Nothing


            End If

        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region

End Class
