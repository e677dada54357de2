Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest

Namespace Common
    ''' <summary>
    ''' Emits, for the summary (LanviRio.Printing.Summary) and label (LanviRio.Printing.Labels) printers, a subclass of a base type whose
    ''' GetFieldValue(ent, fieldId) is IL: one test per field id that returns FormatX(ent.Property),
    ''' and Nothing for other ids. Its constructor passes its parameters to the base constructor.
    ''' </summary>
    Public Class FieldValueTypeEmitter

        Public Shared Function EmitType(manifest As IManifest, entityType As Type, baseType As Type, ctorParams As Type(), typeName As String) As Type
            Dim baseMethod As MethodInfo = baseType.GetMethod("GetFieldValue")
            Dim baseCtor As ConstructorInfo = baseType.GetConstructor(ctorParams)

            Dim tb As TypeBuilder = manifest.ModuleBuilder.DefineType(typeName, TypeAttributes.Public, baseType)
            Dim ctorIL As ILGenerator = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, ctorParams).GetILGenerator
            Dim cHelper As New ConstructorHelper
            cHelper.EmitMyBaseNewCtor(ctorIL, ctorParams, baseCtor)

            Dim methodBuilder As MethodBuilder = tb.DefineMethod(baseMethod.Name,
                                                                MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.ReuseSlot,
                                                                baseMethod.ReturnType,
                                                                MethodHelper.GetMethodParameters(baseMethod).ToArray)
            Dim il As ILGenerator = methodBuilder.GetILGenerator()

            ' Argument 0 is the base object, 1 the entity, 2 the field id.
            Dim fields As Dictionary(Of Integer, EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(entityType)
            For Each kvp In fields
                Dim nextField As Label = il.DefineLabel()
                il.Emit(OpCodes.Ldarg_2)
                il.Emit(OpCodes.Ldc_I4, kvp.Key)
                il.Emit(OpCodes.Bne_Un, nextField)
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Ldarg_1)
                il.Emit(OpCodes.Castclass, entityType)
                il.Emit(OpCodes.Callvirt, kvp.Value.PropertyInfo.GetMethod)
                il.Emit(OpCodes.Call, baseType.GetMethod("Format" & FieldValueKind.GetKind(kvp.Value.Attribute.GetType)))
                il.Emit(OpCodes.Ret)
                il.MarkLabel(nextField)
            Next
            il.Emit(OpCodes.Ldnull)
            il.Emit(OpCodes.Ret)

            tb.DefineMethodOverride(methodBuilder, baseMethod)
            Return tb.CreateType()
        End Function

    End Class
End Namespace
