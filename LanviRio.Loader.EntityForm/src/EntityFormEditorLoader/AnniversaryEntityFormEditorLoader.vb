Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates an AnniversaryEntityFormField, a read-only Date box for the
''' anniversary computed by the database; its info uses StringEntityFormFieldInfo like the Concat loader.
''' </summary>
Public Class AnniversaryEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of AnniversaryEntityFormField, Date)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of AnniversaryFieldAttribute)()

        ' this goes under everything for the final stfld. Argument 1 is passed straight through to
        ' the field constructor.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ' Only the name is read by the field, so the length slot gets Integer.MaxValue.
        ctor0IL.Emit(OpCodes.Ldc_I4, Integer.MaxValue)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(StringEntityFormFieldInfo)))

        ' The handler is bound to this, so ChangedMethod is called on the generated instance.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Date).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(AnniversaryEntityFormField)))

        ' Stores the new field in LocalField of this, consuming the this pushed first.
        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
