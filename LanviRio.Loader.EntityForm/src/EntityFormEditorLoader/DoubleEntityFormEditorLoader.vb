Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a DoubleEntityFormField whose info carries a Min and Max.
''' </summary>
Public Class DoubleEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of DoubleEntityFormField, Double)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' Min and Max are read once here and inlined as float64 constants, so the generated
        ' constructor never consults the attribute again.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of DoubleFieldAttribute)()

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ' These pushes must match the parameter order of DoubleEntityFormFieldInfo: the locTbl
        ' value, the name, Min, then Max.
        ctor0IL.Emit(OpCodes.Ldc_R8, fieldAttr.Min)
        ctor0IL.Emit(OpCodes.Ldc_R8, fieldAttr.Max)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(DoubleEntityFormFieldInfo)))

        ' The handler delegate is the last argument of the field constructor, so it is pushed
        ' after the info.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of Double).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(DoubleEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class

End Namespace
