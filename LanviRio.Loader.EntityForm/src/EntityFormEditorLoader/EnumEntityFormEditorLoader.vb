Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates an EnumEntityFormField, a list-choice editor whose info names
''' its list by id.
''' </summary>
Public Class EnumEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of EnumEntityFormField, EnumFieldItem)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' EnumListId is baked in as an int32 constant next to the name, so the info object
        ' receives the id and not the list items.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of EnumFieldAttribute)()

        ' The stack shape matches the other loaders: this for the final stfld, argument 1, then
        ' the info built from locTbl, the name and the list id.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.EnumListId)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(EnumEntityFormFieldInfo)))
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ' The handler type is closed over IEnumFieldItem. Its first constructor is the delegate's
        ' (object, native int) one, which takes this and ChangedMethod's pointer.
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of IEnumFieldItem).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(EnumEntityFormField)))
        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class

End Namespace
