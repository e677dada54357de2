Imports System.Net
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds, per record type and recipient fields, a subclass of BaseEntityToSmtpEmail (of the shape
''' TestEntityToSmtpEmail shows) whose recipient and body replacements are emitted as IL that
''' reads the record's properties directly: every field's placeholder in a body is replaced by the
''' field's formatted value, HTML encoded in the HTML body.
''' </summary>
Public Class EntityToSmtpEmailLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type
    Public ReadOnly Property Info As SmtpInfo

    Public Sub New(manifest As IManifest, entityType As Type, info As SmtpInfo)
        _Manifest = manifest
        _EntityType = entityType
        _Info = info
    End Sub

    ''' <summary>
    ''' The text that stands for a field in a body template, for example {{F12}} for field 12.
    ''' </summary>
    Public Shared Function FormatPlaceholder(fieldId As Integer) As String
        Return "{{F" & fieldId.ToString() & "}}"
    End Function

    ''' <summary>
    ''' The caller caches the type per entity and recipient fields, so each call emits a type;
    ''' its name carries the same parts plus a counter.
    ''' </summary>
    Public Function GetEntityToWordFieldMergeType() As Type
        Dim baseType As Type = GetType(BaseEntityToSmtpEmail)
        Dim params = {GetType(IManifest), GetType(IEnumerable(Of DynamicEntityBase)), GetType(SmtpInfo), GetType(Common.ValidationResult)}
        Dim baseCtor = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public, Nothing, params, Nothing)

        Dim tbName As String = String.Format("{0}_{1}_{2}_EntityToSmtpEmail_{3}", EntityType.Name,
                                             If(Info.ToDisplayName Is Nothing, 0, Info.ToDisplayName.Id),
                                             If(Info.ToEmail Is Nothing, 0, Info.ToEmail.Id),
                                             Manifest.DynamicObjectCache.Count)
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(tbName, TypeAttributes.Public, baseType)

        Dim ctor As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, params)
        Dim cHelper As New ConstructorHelper
        cHelper.EmitMyBaseNewCtor(ctor.GetILGenerator, params, baseCtor)

        Dim fields As Dictionary(Of Integer, EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(EntityType)

        EmitRecipient(tb, baseType.GetMethod("GetToDisplayName"), Info.ToDisplayName, fields)
        EmitRecipient(tb, baseType.GetMethod("GetToEmail"), Info.ToEmail, fields)
        EmitReplacements(tb, baseType.GetMethod("GetReplacedHtmlBodyDynamic"), True, fields)
        EmitReplacements(tb, baseType.GetMethod("GetReplacedPlainTextBodyDynamic"), False, fields)

        Return tb.CreateType()
    End Function

    Private Function DefineOverride(tb As TypeBuilder, baseMethod As MethodInfo) As MethodBuilder
        Return tb.DefineMethod(baseMethod.Name, MethodAttributes.Public Or MethodAttributes.Virtual,
                               baseMethod.ReturnType, MethodHelper.GetMethodParameters(baseMethod).ToArray)
    End Function

    ''' <summary>
    ''' Pushes Format…(CType(entity, EntityType).Field) for the record in the given argument.
    ''' </summary>
    Private Sub EmitFormattedValue(il As ILGenerator, entityArgument As Short, propInfo As EntityPropertyInfo)
        Dim att As BaseFieldAttribute = propInfo.PropertyInfo.GetCustomAttribute(Of BaseFieldAttribute)
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Ldarg, entityArgument)
        il.Emit(OpCodes.Castclass, EntityType)
        il.Emit(OpCodes.Callvirt, propInfo.PropertyInfo.GetMethod)
        il.Emit(OpCodes.Call, GetType(BaseEntityToSmtpEmail).GetMethod("Format" & FieldValueKind.GetKind(att.GetType)))
    End Sub

    ''' <summary>
    ''' Function(ent) Format…(ent.Field), or Nothing when no field is chosen.
    ''' </summary>
    Private Sub EmitRecipient(tb As TypeBuilder, baseMethod As MethodInfo, field As IBaseFieldDefinition, fields As Dictionary(Of Integer, EntityPropertyInfo))
        Dim mb As MethodBuilder = DefineOverride(tb, baseMethod)
        Dim il As ILGenerator = mb.GetILGenerator()
        If field IsNot Nothing AndAlso fields.ContainsKey(field.Id) Then
            EmitFormattedValue(il, 1, fields(field.Id))
        Else
            il.Emit(OpCodes.Ldnull)
        End If
        il.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mb, baseMethod)
    End Sub

    ''' <summary>
    ''' Function(body, ent) body.Replace("{{F1}}", value1).Replace("{{F2}}", value2)… over all fields.
    ''' </summary>
    Private Sub EmitReplacements(tb As TypeBuilder, baseMethod As MethodInfo, htmlEncode As Boolean, fields As Dictionary(Of Integer, EntityPropertyInfo))
        Dim mb As MethodBuilder = DefineOverride(tb, baseMethod)
        Dim il As ILGenerator = mb.GetILGenerator()
        Dim replace As MethodInfo = GetType(String).GetMethod("Replace", {GetType(String), GetType(String)})
        il.Emit(OpCodes.Ldarg_1)
        For Each field In fields
            il.Emit(OpCodes.Ldstr, FormatPlaceholder(field.Key))
            EmitFormattedValue(il, 2, field.Value)
            If htmlEncode Then il.Emit(OpCodes.Call, GetType(WebUtility).GetMethod("HtmlEncode", {GetType(String)}))
            il.Emit(OpCodes.Callvirt, replace)
        Next
        il.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mb, baseMethod)
    End Sub

End Class
