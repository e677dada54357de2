Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a stringEntityFormField for a String property with a maximum
''' length.
''' </summary>
Public Class StringEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of stringEntityFormField, String)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' MaxLenght is read here and inlined as an int32. The Concat loader fills the same
        ' StringEntityFormFieldInfo slot with Integer.MaxValue instead.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of StringFieldAttribute)()

        ' this stays under everything for the final stfld. Argument 1 is forwarded unchanged to
        ' the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.MaxLenght)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(StringEntityFormFieldInfo)))

        ' The handler is bound to this and is the third and last argument of the field
        ' constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of String).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(stringEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub
End Class
End Namespace
