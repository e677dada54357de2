Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a TextEntityFormField, a long-text editor whose info carries a
''' length limit and an editor height.
''' </summary>
Public Class TextEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of TextEntityFormField, String)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' MaxLenght and EditorHeight become int32 constants, pushed in that order to match
        ' TextEntityFormFieldInfo's parameters after locTbl and the name. Swapping them would hand
        ' the height over as the limit.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of TextFieldAttribute)()

        ' Pushes this first for the closing stfld, then argument 1 for the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.MaxLenght)
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.EditorHeight)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(TextEntityFormFieldInfo)))

        ' The delegate is built from this and ChangedMethod's pointer. newobj then consumes
        ' argument 1, the info and the handler, leaving the field above this.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of String).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(TextEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
