Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds, per record type, a subclass of BaseEntityToWordFieldMerge (of the shape
''' TestEntityToWordFieldMerge shows) whose GetDynamicMergeFieldValue is emitted as IL: for each
''' field of the record it compares the lowercased merge field name with the field's placeholder
''' (FormatPlaceholder) and returns the record's property through the Format method of its field
''' type; any other name gives Nothing.
''' </summary>
Public Class EntityToWordFieldMergeLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type

    Public Sub New(manifest As IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    ''' <summary>
    ''' The text a template uses for a field, e.g. "%F12%" for the field with id 12.
    ''' </summary>
    Public Shared Function FormatPlaceholder(fieldId As Integer) As String
        Return String.Format("%F{0}%", fieldId)
    End Function

    Public Function GetEntityToWordFieldMergeType() As Type
        Dim baseType As Type = GetType(BaseEntityToWordFieldMerge)
        Dim params = {GetType(IManifest), GetType(IEnumerable(Of DynamicEntityBase)), GetType(ExportWordFieldMerge), GetType(String)}
        Dim baseCtor = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public, Nothing, params, Nothing)

        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(String.Format("{0}_EntityToWordFieldMerge", EntityType.Name), TypeAttributes.Public, baseType)

        Dim ctor As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, params)
        Dim cHelper As New ConstructorHelper
        cHelper.EmitMyBaseNewCtor(ctor.GetILGenerator, params, baseCtor)

        Dim baseMethod As MethodInfo = baseType.GetMethod("GetDynamicMergeFieldValue")
        Dim mb As MethodBuilder = tb.DefineMethod("GetDynamicMergeFieldValue", MethodAttributes.Public Or MethodAttributes.Virtual,
                                                  baseMethod.ReturnType, MethodHelper.GetMethodParameters(baseMethod).ToArray)
        Dim il As ILGenerator = mb.GetILGenerator()
        Dim stringEquals As MethodInfo = GetType(String).GetMethod("Equals", {GetType(String), GetType(String)})

        For Each kvp In New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(EntityType)
            Dim propInfo As EntityPropertyInfo = kvp.Value
            Dim nextField As Label = il.DefineLabel()
            il.Emit(OpCodes.Ldarg_1)
            il.Emit(OpCodes.Ldstr, FormatPlaceholder(kvp.Key).ToLower())
            il.Emit(OpCodes.Call, stringEquals)
            il.Emit(OpCodes.Brfalse, nextField)
            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldarg_2)
            il.Emit(OpCodes.Castclass, EntityType)
            il.Emit(OpCodes.Callvirt, propInfo.PropertyInfo.GetMethod)
            il.Emit(OpCodes.Call, baseType.GetMethod("Format" & FieldValueKind.GetKind(propInfo.Attribute.GetType())))
            il.Emit(OpCodes.Ret)
            il.MarkLabel(nextField)
        Next
        il.Emit(OpCodes.Ldnull)
        il.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mb, baseMethod)

        Return tb.CreateType()
    End Function

End Class
