Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField

Namespace EntityFormEditorLoader
''' <summary>
''' Emits constructor IL that creates a PictureEntityFormField for a Bitmap property, with resize
''' settings in its info.
''' </summary>
Public Class PictureEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of PictureEntityFormField, System.Drawing.Bitmap)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)
        ' Every value read from PictureFieldAttribute is inlined as an IL constant, so it is fixed
        ' when the type is generated.
        Dim fieldAttr = entityPropertyInfo.GetCustomAttribute(Of PictureFieldAttribute)()

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldarg_1)

        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldfld, locTbl)
        ctor0IL.Emit(OpCodes.Ldstr, fieldAttr.Name)
        ' AutoResize
        If fieldAttr.AutoResize Then
            ' IL has no Boolean constant, so true and false are passed as int32 1 and 0.
            ctor0IL.Emit(OpCodes.Ldc_I4_1)
        Else
            ctor0IL.Emit(OpCodes.Ldc_I4_0)
        End If
        ' MaximumSize
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.MaximumSize.Width)
        ' Width and then Height feed Size's (Integer, Integer) constructor. newobj on a value type
        ' leaves the Size value itself on the stack, so 800 and 600 give a Size of 800 by 600.
        ctor0IL.Emit(OpCodes.Ldc_I4, fieldAttr.MaximumSize.Height)
        ctor0IL.Emit(OpCodes.Newobj, GetType(Size).GetConstructor(New Type() {GetType(Integer), GetType(Integer)}))

        ' Consumes the locTbl value, the name, the AutoResize flag and the Size, in that order.
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(PictureEntityFormFieldInfo)))

        ' The handler is built from this and ChangedMethod. newobj then takes argument 1, the info
        ' and the handler.
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Ldftn, ChangedMethod)
        ctor0IL.Emit(OpCodes.Newobj, GetType(BaseEntityFormField(Of System.Drawing.Bitmap).ValueChangedEventHandler).GetConstructors().First)
        ctor0IL.Emit(OpCodes.Newobj, GetInfoConstructor(GetType(PictureEntityFormField)))

        ctor0IL.Emit(OpCodes.Stfld, LocalField)

    End Sub

End Class
End Namespace
