Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a BooleanEntityFormField for a property carrying
''' BooleanFieldAttribute, then keeps it in LocalField.
''' </summary>
Public Class BooleanEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of BooleanEntityFormField, Boolean)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' The property must carry BooleanFieldAttribute. Without it this is Nothing, and reading
        ' Name below throws NullReferenceException.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of BooleanFieldAttribute)()

        ' Pushes this first, so it stays under everything until the final stfld. Argument 1 then
        ' becomes the field constructor's first argument.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ' Builds the field info from the value of locTbl on this and the attribute's Name.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))

        ' Binds ChangedMethod to this as a ValueChangedEventHandler. A delegate's only constructor
        ' takes the target object and the pointer pushed by ldftn.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Boolean).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BooleanEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
