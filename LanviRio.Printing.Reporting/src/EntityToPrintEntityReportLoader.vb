Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityDefinitionMetadata
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

''' <summary>
''' Builds, per record type and column set, a subclass of BaseEntityToPrintEntityReport whose
''' FillEntityRow is emitted as IL that reads the record's properties directly.
''' </summary>
Public Class EntityToPrintEntityReportLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type
    Public ReadOnly Property Report As PrintEntityReport


    Public Sub New(manifest As IManifest, entityType As Type, report As PrintEntityReport)
        _Manifest = manifest
        _EntityType = entityType
        _Report = report
    End Sub


    ''' <summary>
    ''' The key is the entity type name plus the ordered field ids. For example, type Person
    ''' with fields 40 then 12 gives "Person_40.12_EntityToPrintEntityReport". The key is also
    ''' the emitted type name, and the shared module rejects a second type with the same name,
    ''' so the cache must be checked before emitting.
    ''' </summary>
    Public Function GetEntityToPrintEntityReportType() As Type

        Dim reportClnsSorted = (From x In Report.Columns Order By x.Order)
        Dim reportClnsNames = (From x In reportClnsSorted Select CStr(x.Field.Id))
        Dim reportClnsStr = String.Join(".", reportClnsNames)

        Dim TB_NAME As String = String.Format("{0}_{1}_EntityToPrintEntityReport", EntityType.Name, reportClnsStr)

        If Manifest.DynamicObjectCache.ContainsKey(TB_NAME) Then
            Return DirectCast(Manifest.DynamicObjectCache(TB_NAME), Type)
        Else
            Dim objType As Type = GetEntityToPrintEntityReportTypeWork(TB_NAME, reportClnsSorted)
            Manifest.DynamicObjectCache(TB_NAME) = objType
            Return objType
        End If
    End Function

    Private Function GetEntityToPrintEntityReportTypeWork(tbName As String, reportClnsSorted As IEnumerable(Of PrintEntityReportColumn)) As Type

        '' Create a dynamic class to print an entity's values in a DataGridView
        '' Info: http://msdn.microsoft.com/en-us/library/system.reflection.emit.typebuilder.aspx

        Dim objBaseEntityToPrintEntityReport As Type = GetType(BaseEntityToPrintEntityReport)
        Dim objFillEntityRowBaseMethodTmpl As MethodInfo = objBaseEntityToPrintEntityReport.GetMethod("FillEntityRow")
        ' This list must stay identical to the base constructor's parameters; otherwise
        ' GetConstructor returns Nothing and the generated constructor has nothing to chain
        ' to.
        Dim params = {GetType(IManifest), GetType(DataGridViewPrint), GetType(IEnumerable(Of DynamicEntityBase)), GetType(PrintEntityReport)}
        Dim baseCtor = objBaseEntityToPrintEntityReport.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy, Nothing, params, Nothing)

        '' Define a public class with the given name in the dynamic module.
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(tbName, TypeAttributes.Public, objBaseEntityToPrintEntityReport)


        '' Get parameter types from the base method
        Dim parameterTypes As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(objFillEntityRowBaseMethodTmpl)
        ' The generated constructor takes these same four parameters, and cHelper builds its
        ' body against baseCtor.
        Dim objConstructorBulder As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, params)
        Dim ctorIL As ILGenerator = objConstructorBulder.GetILGenerator
        Dim cHelper As New ConstructorHelper

        cHelper.EmitMyBaseNewCtor(ctorIL, params, baseCtor)

        '' Define the "FillEntityRow" method.
        Dim methodBuilder As MethodBuilder = tb.DefineMethod("FillEntityRow",
                                                            MethodAttributes.Family Or MethodAttributes.Virtual Or MethodAttributes.FamANDAssem,
                                                            objFillEntityRowBaseMethodTmpl.ReturnType,
                                                            parameterTypes.ToArray)

        '' fetch reference to the method's intermediate-language (IL) stream.
        Dim methodIL As ILGenerator = methodBuilder.GetILGenerator()

        Dim fieldHlp As New EntityPropertiesHelper
        Dim fields As Dictionary(Of Integer, EntityPropertyInfo) = fieldHlp.GetFieldIdEntityPropertyInfoDict(EntityType)

        ' cellIdx advances only for matched columns: with field ids 40, 99, 12 where 99 is not
        ' a property of the entity, field 40 fills cell 0 and field 12 fills cell 1.
        Dim cellIdx As Integer = 0
        For Each col As PrintEntityReportColumn In reportClnsSorted
            If fields.ContainsKey(col.Field.Id) Then
                GenerateFillCellCall(methodIL, cellIdx, fields(col.Field.Id))
                cellIdx += 1
            End If
        Next

        ' With no matched columns, the body is only this return.
        methodIL.Emit(OpCodes.Ret)

        ' Binds the emitted method to the base MustOverride, so the call in
        ' LoadEntitiesIntoPrintFormat dispatches here.
        tb.DefineMethodOverride(methodBuilder, objFillEntityRowBaseMethodTmpl)
        '' Create the type.

        Return tb.CreateType()

    End Function

    ''' <summary>
    ''' Emits cells(cellIndex).Value = FormatX(ent.Property), where FormatX is chosen by the
    ''' type of the property's field attribute.
    ''' </summary>
    Private Sub GenerateFillCellCall(methodIL As ILGenerator, cellIndex As Integer, propInfo As EntityPropertyInfo)
        '' Generate the equal of following to insert the data
        ''        cells(cellIndex).Value = FormatString(ent.Field_40)

        Dim cellCollectionType As Type = GetType(DataGridViewCellCollection)

        Dim methodGetItem As MethodInfo = cellCollectionType.GetProperty("Item", {GetType(Integer)}).GetMethod

        Dim propCell As String = "Value"

        ' Each mapped property must carry a BaseFieldAttribute, whose concrete type picks the
        ' format method.
        Dim att As BaseFieldAttribute = propInfo.PropertyInfo.GetCustomAttribute(Of BaseFieldAttribute)

        methodIL.Emit(OpCodes.Nop)
        ' Argument 0 is the report object, 1 the cells and 2 the record; pushing the cells and
        ' the index, then calling get_Item, leaves the target cell on the stack.
        methodIL.Emit(OpCodes.Ldarg_1)
        methodIL.Emit(OpCodes.Ldc_I4, cellIndex)
        methodIL.Emit(OpCodes.Callvirt, methodGetItem)
        ' The report object goes next as the target of the instance Format call, so the stack
        ' becomes cell, report, value.
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_2)
        ' No conversion is emitted, so the getter's return type must equal the Format
        ' parameter type, and records passed in must be instances of EntityType, which
        ' declares the getter.
        methodIL.Emit(OpCodes.Callvirt, propInfo.PropertyInfo.GetMethod)
        ' Every Format method returns a reference type, so no Box is needed before set_Value,
        ' which takes Object. GetMethod looks up by name alone, so these names must stay
        ' unoverloaded.
        methodIL.Emit(OpCodes.Call, GetType(BaseEntityToPrintEntityReport).GetMethod(SwitchGetFormatMethodName(att.GetType)))
        methodIL.Emit(OpCodes.Callvirt, GetType(DataGridViewCell).GetProperty(propCell).SetMethod)

    End Sub

    ''' <summary>
    ''' Maps an attribute type to a Format method name; for example, DateFieldAttribute gives
    ''' "FormatDate", while Id, Integer and Age all share FormatInteger.
    ''' </summary>
    Public Shared Function SwitchGetFormatMethodName(attType As Type) As String
        Return "Format" & FieldValueKind.GetKind(attType)
    End Function


End Class
