Namespace Helpers

    ''' <summary>
    ''' Writes "current time - CATEGORY - message" to the console; category must not be Nothing
    ''' because it is upper-cased.
    ''' </summary>
    Public Class LoggerHelper
        Public Shared Sub WriteOutput(ByVal category As String, ByVal message As String)
            Console.WriteLine(String.Format("{0} - {1} - {2}", Date.Now, category.ToUpper(), message))
        End Sub
    End Class

End Namespace
