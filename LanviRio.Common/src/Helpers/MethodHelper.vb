Namespace Helpers

    ''' <summary>
    ''' Reflection lookups that find an instance method by name, public or not, and list its
    ''' parameter types in declaration order.
    ''' </summary>
    Public Class MethodHelper

        Public Shared Function GetMethodByName(t As Type, methodName As String) As Reflection.MethodInfo
            ' Static methods are excluded. Nothing is returned when no method matches, and an
            ' overloaded name raises AmbiguousMatchException.
            Return t.GetMethod(methodName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic)
        End Function

        Public Shared Function GetMethodParameters(baseMethod As Reflection.MethodInfo) As IEnumerable(Of Type)

            Dim cParms As New List(Of Type)()
            Dim pinfoa() As Reflection.ParameterInfo = baseMethod.GetParameters()
            For Each pinfo As Reflection.ParameterInfo In pinfoa
                cParms.Add(pinfo.ParameterType)
            Next

            Return cParms

        End Function

    End Class

End Namespace
