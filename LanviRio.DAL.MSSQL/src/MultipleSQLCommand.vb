Imports LanviRio.Domain.Entity
Imports Microsoft.Data.SqlClient

''' <summary>
''' Groups a main SqlCommand with follow-up commands and nested groups for one entity. The Func
''' lists build their commands from an Integer only when invoked. Disposing the group disposes
''' MainCommand, the SubCommands entries and, recursively, the nested groups.
''' </summary>
Public Class MultipleSQLCommand
    Implements IDisposable

    ''' <summary>
    ''' The entity related to data
    ''' </summary>
    Public MainEntity As EntityBase

    ''' <summary>
    ''' The main command
    ''' </summary>
    Public MainCommand As SqlCommand

    ''' <summary>
    ''' The commands to be executed on the ID if the main command
    ''' </summary>
    Public SubCommands As New List(Of SqlCommand)

    ''' <summary>
    ''' The commands to be executed on the ID if the main command
    ''' </summary>
    Public SubCommandsReturnsId As New List(Of SqlCommand)

    ''' <summary>
    ''' The commands to be executed on the ID if the main command
    ''' </summary>
    Public SubCommandsRequiresId As New List(Of Func(Of Integer, IEnumerable(Of SqlCommand)))

    ''' <summary>
    ''' The commands to be executed on the ID if the main command
    ''' </summary>
    Public SubCommandsRequiresIdReturnsId As New List(Of Func(Of Integer, IEnumerable(Of SqlCommand)))

    ''' <summary>
    ''' The MultipleSQLCommands to be executed on the ID if the main command
    ''' E.g. when inserting a PersonAddress you want to run the addressContactCommand which should run the phoneCommand on the new Address.ID
    ''' </summary>
    Public SubCommandsMultiple As New List(Of MultipleSQLCommand)


#Region "IDisposable Support"
    ''' <summary>
    ''' Set by the first Dispose call so that later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                'Dispose
                If Not MainCommand Is Nothing Then MainCommand.Dispose()

                ' Each nested group in SubCommandsMultiple runs this same logic for its own
                ' commands and its own nested groups.
                For Each scmd In SubCommands
                    scmd.Dispose()
                Next

                For Each scmdReturnsId In SubCommandsReturnsId
                    scmdReturnsId.Dispose()
                Next

                For Each scmdMultiple In SubCommandsMultiple
                    scmdMultiple.Dispose()
                Next

                ' After disposal SubCommands is Nothing, so any later use of that list throws
                ' NullReferenceException.
                SubCommands = Nothing
            End If
        End If
        ' Set outside the disposing check, so a call with disposing False also marks the object as
        ' disposed, and a later Dispose() will not release the commands.
        disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region

End Class
