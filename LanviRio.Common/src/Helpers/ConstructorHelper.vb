Imports System.Reflection
Imports System.Reflection.Emit

Namespace Helpers

    ''' <summary>
    ''' Writes the body of an emitted constructor that only calls its base constructor
    ''' (MyBase.New) with all of its own arguments, in order.
    ''' </summary>
    Public Class ConstructorHelper

        Public Sub EmitMyBaseNewCtor(il As ILGenerator, parameterTypes As IEnumerable(Of Type), baseCtor As ConstructorInfo)
            ' Argument 0 is Me; the constructor's own arguments follow from 1.
            il.Emit(OpCodes.Ldarg_0)
            For i As Integer = 1 To parameterTypes.Count
                il.Emit(OpCodes.Ldarg, CShort(i))
            Next
            il.Emit(OpCodes.Call, baseCtor)
            il.Emit(OpCodes.Ret)
        End Sub

    End Class

End Namespace
