Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldDefinition.EntityPropertiesHelper
Imports LanviRio.Domain.Manifest
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Builds, per record type and column set, a subclass of BaseEntityToExcel (of the shape
''' TestEntityToExcel shows) whose InsertHeader writes one header cell per column and whose
''' InsertRow is emitted as IL that reads the record's properties directly and writes each through
''' the SetCell method of its field type, column n into sheet column n in the columns' order.
''' </summary>
Public Class EntityToExcelLoader

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property EntityType As Type
    Public ReadOnly Property Table As ExportExcelEntityTable

    Public Sub New(manifest As IManifest, entityType As Type, table As ExportExcelEntityTable)
        _Manifest = manifest
        _EntityType = entityType
        _Table = table
    End Sub

    ''' <summary>
    ''' The type name, which is also the cache key, holds the entity type, the ordered field ids
    ''' and the header texts, so a changed table gets a type of its own.
    ''' </summary>
    Public Function GetEntityToExcelType() As Type
        Dim columns = (From x In Table.Columns Order By x.Order).ToList()
        Dim headers As List(Of String) = columns.Select(Function(c) If(String.IsNullOrWhiteSpace(c.CustomHeaderText), c.Field.Name, c.CustomHeaderText)).ToList()
        Dim key As String = String.Format("{0}_{1}_{2}_EntityToExcel", EntityType.Name,
                                          String.Join(".", columns.Select(Function(c) CStr(c.Field.Id))),
                                          String.Join("|", headers).GetHashCode().ToString("X8"))

        If Manifest.DynamicObjectCache.ContainsKey(key) Then
            Return DirectCast(Manifest.DynamicObjectCache(key), Type)
        End If
        Dim objType As Type = GetEntityToExcelTypeWork(key, columns, headers)
        Manifest.DynamicObjectCache(key) = objType
        Return objType
    End Function

    Private Function GetEntityToExcelTypeWork(tbName As String, columns As IList(Of ExportExcelEntityTableColumn), headers As IList(Of String)) As Type
        Dim baseType As Type = GetType(BaseEntityToExcel)
        Dim params = {GetType(IManifest), GetType(IEnumerable(Of DynamicEntityBase)), GetType(ExportExcelEntityTable), GetType(String)}
        Dim baseCtor = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public, Nothing, params, Nothing)

        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(tbName, TypeAttributes.Public, baseType)

        Dim ctor As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, params)
        Dim cHelper As New ConstructorHelper
        cHelper.EmitMyBaseNewCtor(ctor.GetILGenerator, params, baseCtor)

        Dim fields As Dictionary(Of Integer, EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(EntityType)
        Dim setCellString As MethodInfo = baseType.GetMethod("SetCellString")

        ' InsertHeader(cells, rowNum): SetCellString(cells, rowNum, n, "<header>") per column
        Dim baseHeader As MethodInfo = baseType.GetMethod("InsertHeader")
        Dim headerBuilder As MethodBuilder = tb.DefineMethod("InsertHeader", MethodAttributes.Public Or MethodAttributes.Virtual,
                                                             baseHeader.ReturnType, MethodHelper.GetMethodParameters(baseHeader).ToArray)
        Dim headerIL As ILGenerator = headerBuilder.GetILGenerator()
        Dim cellNum As Integer = 1
        For i As Integer = 0 To columns.Count - 1
            If Not fields.ContainsKey(columns(i).Field.Id) Then Continue For
            headerIL.Emit(OpCodes.Ldarg_0)
            headerIL.Emit(OpCodes.Ldarg_1)
            headerIL.Emit(OpCodes.Ldarg_2)
            headerIL.Emit(OpCodes.Ldc_I4, cellNum)
            headerIL.Emit(OpCodes.Ldstr, headers(i))
            headerIL.Emit(OpCodes.Call, setCellString)
            cellNum += 1
        Next
        headerIL.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(headerBuilder, baseHeader)

        ' InsertRow(cells, rowNum, ent): SetCellX(cells, rowNum, n, ent.Field_n) per column
        Dim baseRow As MethodInfo = baseType.GetMethod("InsertRow")
        Dim rowBuilder As MethodBuilder = tb.DefineMethod("InsertRow", MethodAttributes.Public Or MethodAttributes.Virtual,
                                                          baseRow.ReturnType, MethodHelper.GetMethodParameters(baseRow).ToArray)
        Dim rowIL As ILGenerator = rowBuilder.GetILGenerator()
        cellNum = 1
        For Each col As ExportExcelEntityTableColumn In columns
            If Not fields.ContainsKey(col.Field.Id) Then Continue For
            Dim propInfo As EntityPropertyInfo = fields(col.Field.Id)
            Dim att As BaseFieldAttribute = propInfo.PropertyInfo.GetCustomAttribute(Of BaseFieldAttribute)
            rowIL.Emit(OpCodes.Ldarg_0)
            rowIL.Emit(OpCodes.Ldarg_1)
            rowIL.Emit(OpCodes.Ldarg_2)
            rowIL.Emit(OpCodes.Ldc_I4, cellNum)
            rowIL.Emit(OpCodes.Ldarg_3)
            rowIL.Emit(OpCodes.Castclass, EntityType)
            rowIL.Emit(OpCodes.Callvirt, propInfo.PropertyInfo.GetMethod)
            rowIL.Emit(OpCodes.Call, baseType.GetMethod("SetCell" & FieldValueKind.GetKind(att.GetType)))
            cellNum += 1
        Next
        rowIL.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(rowBuilder, baseRow)

        Return tb.CreateType()
    End Function

End Class
