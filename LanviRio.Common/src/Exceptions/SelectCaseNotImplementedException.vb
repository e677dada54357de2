Namespace Exceptions
''' <summary>
''' A NotImplementedException subtype for unhandled Select Case branches, carrying the caller's
''' message.
''' </summary>
Public Class SelectCaseNotImplementedException
    Inherits NotImplementedException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
End Namespace
