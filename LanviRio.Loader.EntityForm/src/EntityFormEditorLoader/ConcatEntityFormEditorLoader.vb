Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a ConcatEntityFormField, a String editor whose info uses
''' StringEntityFormFieldInfo with a length value.
''' </summary>
Public Class ConcatEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of ConcatEntityFormField, String)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of ConcatFieldAttribute)()

        ' this goes under everything for the final stfld. Argument 1 is passed straight through to
        ' the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ' Integer.MaxValue (2147483647) fills the length slot of StringEntityFormFieldInfo. The
        ' String loader puts the attribute's MaxLenght there instead, so this field gets no
        ' practical length limit.
        ctor0IL.Emit(OpCodes.Ldc_I4, Integer.MaxValue)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(StringEntityFormFieldInfo)))

        ' The handler is bound to this, so ChangedMethod is called on the generated instance.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of String).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(ConcatEntityFormField)))

        ' Stores the new field in LocalField of this, consuming the this pushed first.
        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
