Namespace Helpers

    ''' <summary>
    ''' Forces a full blocking collection, waits for the finalizer thread to drain its queue, then
    ''' collects again so objects released by those finalizers are also reclaimed.
    ''' </summary>
    Public Class GCHelper

        Public Shared Sub CollectAndWaitForPendingFinalizers()
            'Do this prior to measuring the allocated memory
            'Otherwise the results may be different with/without debugging. GC.Collect does not trigger the Finalizers immediately
            'GC.Collect must be executed TWICE, as the first collect ends in state 'Pending Finalization' (the 2nd collect effectively clears the object)
            GC.Collect()
            GC.WaitForPendingFinalizers()
            GC.Collect()
        End Sub

    End Class

End Namespace
