Imports System.Diagnostics

Namespace Helpers

    ''' <summary>
    ''' Times a block of code inside a Using statement: the constructor starts the stopwatch, and
    ''' Dispose stops it and logs the description with the elapsed milliseconds and ticks.
    ''' </summary>
    Public Class PerfLogHelper
        Implements IDisposable

        Private ReadOnly timer As Stopwatch = New Stopwatch()
        Private ReadOnly desc As String
        Public Sub New(desc As String)
            Me.desc = desc
            timer.Start()
        End Sub

        Private disposedValue As Boolean
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not disposedValue Then
                If disposing Then
                    timer.Stop()
                    ' ElapsedTicks counts Stopwatch ticks at Stopwatch.Frequency, not 100 ns
                    ' TimeSpan ticks.
                    LoggerHelper.WriteOutput("Perf logger", String.Format("{0}; Took: {1} ms ({2} ticks)", desc, timer.ElapsedMilliseconds, timer.ElapsedTicks))
                End If
            End If
            ' Only the first Dispose logs, and there is no finalizer, so an instance that is never
            ' disposed never logs.
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
        End Sub

    End Class

End Namespace
