Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a DateEntityFormField for a Date property.
''' </summary>
Public Class DateEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of DateEntityFormField, Date)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' Only Name is read from DateFieldAttribute, so the info is the plain
        ' BaseEntityFormFieldInfo with no limits.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of DateFieldAttribute)()

        ' Order matters here. this must sit below the new field for stfld, and argument 1 must
        ' come before the info and handler to match the field constructor's parameters.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))

        ' ldftn pushes ChangedMethod's pointer, and the handler constructor pairs it with the this
        ' pushed just before.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Date).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(DateEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
