Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates an IdEntityFormField for an Integer identifier property.
''' </summary>
Public Class IdEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of IdEntityFormField, Integer)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' No Min or Max is read here, unlike in the integer loader. The info is the plain
        ' BaseEntityFormFieldInfo, holding only the locTbl value and the name.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of IdFieldAttribute)()

        ' this stays at the bottom of the stack until the closing stfld. Argument 1 is forwarded
        ' as the field's first constructor argument.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))

        ' Binds ChangedMethod to this as the handler, which is passed last to the field
        ' constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Integer).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(IdEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
