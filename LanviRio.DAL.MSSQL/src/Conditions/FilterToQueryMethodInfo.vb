Imports System.Reflection

Namespace Conditions
    ''' <summary>
    ''' Pairs a handler method with one operator type it covers. A method listing several operators
    ''' therefore yields several instances, one per emitted name comparison.
    ''' </summary>
    Public Class FilterToQueryMethodInfo
#Region "Properties"
        ''' <summary>
        ''' Gets the methodinfo.
        ''' </summary>
        Public ReadOnly Property MethodInfo As MethodInfo
        ''' <summary>
        ''' Gets the type of the operator.
        ''' </summary>
        Public ReadOnly Property OperatorType As Type
#End Region
#Region "Constructors"
        ''' <summary>
        ''' Initializes a new instance of the <see cref="FilterToQueryMethodInfo" /> class.
        ''' </summary>
        ''' <param name="methodInfo">The method information.</param>
        ''' <param name="operatorType">Type of the operator.</param>
        Public Sub New(ByVal methodInfo As MethodInfo,
                       ByVal operatorType As Type)
            ' Both values are set only here; the read-only properties keep them fixed for the life
            ' of the instance.
            Me._MethodInfo = methodInfo
            Me._OperatorType = operatorType
        End Sub
#End Region
    End Class
End Namespace
