Imports System.Reflection
Imports LanviRio.Common

Namespace Conditions
    ''' <summary>
    ''' Pairs a handler method with one operator type it serves. A method whose attribute lists
    ''' several operator types yields several instances that share the same MethodInfo.
    ''' </summary>
    Public Class FilterToQueryMethodInfo

        Public Sub New(ByVal methodInfo As MethodInfo, ByVal operatorType As Type)
            _MethodInfo = methodInfo
            _OperatorType = operatorType
        End Sub

        Public ReadOnly Property MethodInfo As MethodInfo
        Public ReadOnly Property OperatorType As Type
    End Class
End Namespace
