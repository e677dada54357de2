Namespace Exceptions
''' <summary>
''' Wraps a caught exception together with the current process id and a description of the processes
''' locking a file, and merges both into Message and StackTrace.
''' </summary>
Public Class ProcessLockedException
    Inherits Exception

    Private refEx As Exception
    Private refProcesses As String
    Private refCurrentPid As Integer
    Private t As StackTrace

    Public Sub New(ByVal refEx As Exception, ByVal refProcesses As String, ByVal refCurrentPid As Integer)
        Me.refEx = refEx
        Me.refProcesses = refProcesses
        Me.refCurrentPid = refCurrentPid
        ' The stack is captured at construction, so StackTrace shows where this wrapper was
        ' created, after the inner exception's own trace.
        t = New StackTrace
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return refEx.Message & "; Current PID: " & refCurrentPid & "; Process locking file: " & refProcesses
        End Get
    End Property

    Public Overrides ReadOnly Property StackTrace() As String
        Get
            Return refEx.StackTrace & vbCrLf & "Additional StackTrace:" & vbCrLf & t.ToString
        End Get
    End Property
End Class
End Namespace
