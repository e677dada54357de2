Option Strict On
Imports System.Reflection
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Loader.EntityForm.EntityFormField
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices

Namespace EntityFormEditorLoader
  ''' <summary>
  ''' Emits, into a generated constructor, the IL that creates a TimeEntityFormField for one
  ''' TimeOnly property and stores it in LocalField. The caption comes from the property's
  ''' TimeFieldAttribute, and ChangedMethod is bound as the field's change handler.
  ''' </summary>
  Public Class TimeEntityFormEditorLoader
    Inherits BaseEntityFormEditorLoader(Of TimeEntityFormField, TimeOnly)

    Protected Overrides Sub AppendNewFieldStatement(ByRef ctor0IL As Reflection.Emit.ILGenerator,
                                                     entityPropertyInfo As Reflection.PropertyInfo,
                                                     locTbl As Reflection.Emit.FieldBuilder)
      ' The property must carry TimeFieldAttribute, because its Name is read directly to become
      ' the row caption.
      Dim fAttr = entityPropertyInfo.GetCustomAttribute(Of LanviRio.Domain.FieldAttribute.TimeFieldAttribute)
      ' This first reference to the instance stays at the bottom of the stack for the closing
      ' Stfld, underneath the four constructor arguments pushed next.
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_1)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldfld, locTbl)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldstr, fAttr.Name)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Newobj, GetInfoConstructor(GetType(BaseEntityFormFieldInfo)))
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
      ' Ldarg_0 followed by Ldftn gives the delegate its target and its method, so ChangedMethod
      ' runs on the generated instance.
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldftn, ChangedMethod)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Newobj, GetType(BaseEntityFormField(Of TimeOnly).ValueChangedEventHandler).GetConstructors.First)
      ctor0IL.Emit(Reflection.Emit.OpCodes.Newobj, GetInfoConstructor(GetType(TimeEntityFormField)))
      ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, LocalField)
    End Sub
  End Class
End Namespace
