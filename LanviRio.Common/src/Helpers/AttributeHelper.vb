Imports System.Reflection
Imports System.Reflection.Emit

Namespace Helpers

    ''' <summary>
    ''' Builds a custom attribute of type T for an emitted member, from T's public constructor
    ''' whose parameters take the given values in order.
    ''' </summary>
    Public Class AttributeHelper

        Public Function NewAttribute(Of T As Attribute)(values As Object()) As CustomAttributeBuilder
            For Each ctor As ConstructorInfo In GetType(T).GetConstructors()
                Dim params As ParameterInfo() = ctor.GetParameters()
                If params.Length = values.Length AndAlso
                    params.Select(Function(p, i) If(values(i) Is Nothing, Not p.ParameterType.IsValueType, p.ParameterType.IsInstanceOfType(values(i)))).All(Function(ok) ok) Then
                    Return New CustomAttributeBuilder(ctor, values)
                End If
            Next
            Throw New MissingMethodException(GetType(T).FullName, ".ctor")
        End Function

    End Class

End Namespace
