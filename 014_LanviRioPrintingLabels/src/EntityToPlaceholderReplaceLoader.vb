Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds, per entity type, a subclass of BaseEntityToPlaceholderReplace whose GetFieldValue is
''' emitted as IL: one test per field id that returns FormatX(ent.Property), and Nothing for other
''' ids.
''' </summary>
Public Class EntityToPlaceholderReplaceLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type

    Public Sub New(manifest As IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Public Function GetEntityToPlaceholderReplaceType() As Type
        Dim baseType As Type = GetType(BaseEntityToPlaceholderReplace)
        Dim baseMethod As MethodInfo = baseType.GetMethod("GetFieldValue")
        Dim params As Type() = {GetType(IManifest), GetType(String)}
        Dim baseCtor As ConstructorInfo = baseType.GetConstructor(params)

        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(String.Format("{0}_EntityToPlaceholderReplace", EntityType.Name), TypeAttributes.Public, baseType)
        Dim ctorIL As ILGenerator = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, params).GetILGenerator
        Dim cHelper As New ConstructorHelper
        cHelper.EmitMyBaseNewCtor(ctorIL, params, baseCtor)

        Dim methodBuilder As MethodBuilder = tb.DefineMethod(baseMethod.Name,
                                                            MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.ReuseSlot,
                                                            baseMethod.ReturnType,
                                                            MethodHelper.GetMethodParameters(baseMethod).ToArray)
        Dim il As ILGenerator = methodBuilder.GetILGenerator()

        ' Argument 0 is the replacer, 1 the entity, 2 the field id.
        Dim fields As Dictionary(Of Integer, EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(EntityType)
        For Each kvp In fields
            Dim nextField As Label = il.DefineLabel()
            il.Emit(OpCodes.Ldarg_2)
            il.Emit(OpCodes.Ldc_I4, kvp.Key)
            il.Emit(OpCodes.Bne_Un, nextField)
            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldarg_1)
            il.Emit(OpCodes.Castclass, EntityType)
            il.Emit(OpCodes.Callvirt, kvp.Value.PropertyInfo.GetMethod)
            il.Emit(OpCodes.Call, baseType.GetMethod(GetFormatMethodName(kvp.Value.Attribute.GetType)))
            il.Emit(OpCodes.Ret)
            il.MarkLabel(nextField)
        Next
        il.Emit(OpCodes.Ldnull)
        il.Emit(OpCodes.Ret)

        tb.DefineMethodOverride(methodBuilder, baseMethod)
        Return tb.CreateType()
    End Function

    ''' <summary>
    ''' The Format method for a field attribute type, e.g. DateFieldAttribute gives FormatDate.
    ''' </summary>
    Private Shared Function GetFormatMethodName(attType As Type) As String
        Select Case attType
            Case GetType(IdFieldAttribute), GetType(IntegerFieldAttribute), GetType(AgeFieldAttribute)
                Return "FormatInteger"
            Case GetType(ModifiedFieldAttribute)
                Return "FormatDateTime"
            Case GetType(StringFieldAttribute), GetType(TextFieldAttribute), GetType(ConcatFieldAttribute)
                Return "FormatString"
            Case GetType(DoubleFieldAttribute)
                Return "FormatDouble"
            Case GetType(DateFieldAttribute), GetType(AnniversaryFieldAttribute)
                Return "FormatDate"
            Case GetType(TimeFieldAttribute)
                Return "FormatTime"
            Case GetType(ColorFieldAttribute)
                Return "FormatColor"
            Case GetType(BooleanFieldAttribute)
                Return "FormatBoolean"
            Case GetType(PictureFieldAttribute)
                Return "FormatPicture"
            Case GetType(EnumFieldAttribute)
                Return "FormatEnum"
            Case Else
                Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", attType.Name))
        End Select
    End Function

End Class
