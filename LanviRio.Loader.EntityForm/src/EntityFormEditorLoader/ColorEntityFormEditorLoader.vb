Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a ColorEntityFormField for a System.Drawing.Color property and
''' keeps it in LocalField.
''' </summary>
Public Class ColorEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of ColorEntityFormField, System.Drawing.Color)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' The property must carry ColorFieldAttribute. Otherwise this is Nothing, and reading Name
        ' below throws NullReferenceException.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of ColorFieldAttribute)()

        ' After these two pushes the stack holds this, the target of the final stfld, and argument
        ' 1, which is handed on to the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ' The stack is now this, argument 1 and the info, lining up with the first two parameters
        ' of the field constructor.
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ' The delegate is built from this and ChangedMethod's pointer. With it on the stack, the
        ' next newobj consumes argument 1, the info and the handler.
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of System.Drawing.Color).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(ColorEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
