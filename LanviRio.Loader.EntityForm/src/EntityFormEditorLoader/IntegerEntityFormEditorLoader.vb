Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates an IntegerEntityFormField whose info carries a Min and Max.
''' </summary>
Public Class IntegerEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of IntegerEntityFormField, Int32)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' Min and Max are inlined as int32 constants in the order IntegerEntityFormFieldInfo takes
        ' them. For example, Min 0 and Max 100 give ldc.i4 0 followed by ldc.i4 100.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of IntegerFieldAttribute)()

        ' Pushes this first for the final stfld, then argument 1 for the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.Min)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.Max)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(IntegerEntityFormFieldInfo)))

        ' The handler delegate is built from this and ChangedMethod's pointer. It is the last of
        ' the three field constructor arguments.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Int32).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(IntegerEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
