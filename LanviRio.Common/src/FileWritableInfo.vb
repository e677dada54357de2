''' <summary>
''' Immutable result of a file write check: the exception raised, the processes RestartManager
''' reports as locking the file, and the current process id to compare with them.
''' </summary>
Public Class FileWritableInfo

    Public Sub New(exception As Exception, lockedBy As RestartManager.RM_PROCESS_INFO(), currentPid As Integer)
        Me.Exception = exception
        Me.LockedBy = lockedBy
        Me.CurrentPid = currentPid
    End Sub

    Public ReadOnly Exception As Exception
    Public ReadOnly LockedBy() As RestartManager.RM_PROCESS_INFO
    Public ReadOnly CurrentPid As Integer

End Class
