Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a ModifiedEntityFormField, a change-date editor built without
''' a change handler.
''' </summary>
Public Class ModifiedEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of ModifiedEntityFormField, Date)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of ModifiedFieldAttribute)()

        ' this goes below the new field for stfld, and argument 1 passes through to the field
        ' constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))

        ' Null takes the place of the ValueChangedEventHandler that the other loaders pass. This
        ' code never binds ChangedMethod for this field.
        ctor0IL.Emit(OpCodes.Ldnull)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(ModifiedEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
