Imports System.Drawing
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Extensions
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Conditions
    ''' <summary>
    ''' Builds, inside the manifest's dynamic module, a subclass of BaseDbToOperator whose
    ''' GetOperator reads the operator id of the current row and routes it to a generated
    ''' per-type method. That method creates the operator and reads its DatabaseIndex properties
    ''' in the order OperatorToDbLoader wrote them, then marks the operator clean.
    ''' </summary>
    Public Class DbToOperatorLoader

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        ReadOnly Property Manifest As IManifest

        ''' <summary>
        ''' The generated override behaves like: read the Int32 in the operator type column, compare
        ''' it with the DatabaseId of each operator type in turn and call that type's GetOperator_
        ''' method; if no id matched it throws through AssertNotimplemented.
        ''' </summary>
        Public Function GetOperatorToDbType() As Type
            Dim tDbToOperator = GetType(BaseDbToOperator)
            Dim miGetOperator = tDbToOperator.GetMethod("GetOperator")

            Dim tb = Manifest.ModuleBuilder.DefineType("DynamicDbToOperator", TypeAttributes.Public, tDbToOperator)
            Dim opTypeFunctions As New Dictionary(Of Integer, MethodBuilder)
            For Each pair In OperatorDatabaseId.GetOperatorTypeToIdDict()
                opTypeFunctions.Add(pair.Value, AppendDbToOperatorFunction(pair.Key, tb))
            Next

            Dim mbGetOperator = tb.DefineMethod("GetOperator", MethodAttributes.Public Or MethodAttributes.Virtual, miGetOperator.ReturnType, {GetType(SqlDataReader)})
            Dim ilMethod = mbGetOperator.GetILGenerator()

            ' Local 0 holds the result, local 1 the operator id of the row.
            ilMethod.DeclareLocal(GetType(IOperator))
            ilMethod.DeclareLocal(GetType(Integer))
            ilMethod.Emit(OpCodes.Ldarg_1)
            ilMethod.Emit(OpCodes.Ldc_I4, EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_OPERATOR_TYPE)
            ilMethod.Emit(OpCodes.Callvirt, GetType(SqlDataReader).GetMethod("GetInt32", {GetType(Integer)}))
            ilMethod.Emit(OpCodes.Stloc_1)
            Dim endLabel = ilMethod.DefineLabel

            For Each pair In opTypeFunctions
                Dim labelIf = ilMethod.DefineLabel
                ilMethod.Emit(OpCodes.Ldloc_1)
                ilMethod.Emit(OpCodes.Ldc_I4, pair.Key)
                ilMethod.Emit(OpCodes.Bne_Un, labelIf)
                ilMethod.Emit(OpCodes.Ldarg_0)
                ilMethod.Emit(OpCodes.Ldarg_1)
                ilMethod.Emit(OpCodes.Call, pair.Value)
                ilMethod.Emit(OpCodes.Stloc_0)
                ilMethod.Emit(OpCodes.Br, endLabel)
                ilMethod.MarkLabel(labelIf)
            Next

            ilMethod.Emit(OpCodes.Ldarg_0)
            ilMethod.Emit(OpCodes.Ldloc_1)
            ilMethod.Emit(OpCodes.Call, tDbToOperator.GetMethod("AssertNotimplemented"))

            ilMethod.MarkLabel(endLabel)
            ilMethod.Emit(OpCodes.Ldloc_0)
            ilMethod.Emit(OpCodes.Ret)

            tb.DefineMethodOverride(mbGetOperator, miGetOperator)
            Return tb.CreateType
        End Function

        Private Function AppendDbToOperatorFunction(opType As Type, tb As TypeBuilder) As MethodBuilder
            Dim mb = tb.DefineMethod($"GetOperator_{opType.Name}", MethodAttributes.Public, opType, {GetType(SqlDataReader)})
            Dim ilMethod = mb.GetILGenerator()

            ' Local 0 holds the new operator.
            ilMethod.DeclareLocal(opType)
            ilMethod.Emit(OpCodes.Newobj, opType.GetConstructor(Type.EmptyTypes))
            ilMethod.Emit(OpCodes.Stloc_0)

            Dim first As Boolean = True
            For Each dbProp In GetOperatorDbFields(opType)
                Dim indexAtt As DatabaseIndexAttribute = dbProp.GetCustomAttribute(Of DatabaseIndexAttribute)

                ' Every stored property after the first starts on the next row.
                If Not first Then
                    ilMethod.Emit(OpCodes.Ldarg_0)
                    ilMethod.Emit(OpCodes.Ldarg_1)
                    ilMethod.Emit(OpCodes.Call, GetType(BaseDbToOperator).GetMethod("AdvanceToNextRow"))
                End If
                first = False

                Dim listMethodName As String = Nothing
                Dim valueMethodName As String = Nothing
                Select Case dbProp.PropertyType
                    Case GetType(String) : valueMethodName = "GetStringValue"
                    Case GetType(IList(Of String)) : listMethodName = "AppendStringListValue"
                    Case GetType(Integer) : valueMethodName = "GetIntegerValue"
                    Case GetType(Date) : valueMethodName = "GetDateValue"
                    Case GetType(TimeOnly) : valueMethodName = "GetTimeValue"
                    Case GetType(IEntityCollection(Of Domain.Tag.Tag)) : listMethodName = "AppendTagListValue"
                    Case GetType(Double) : valueMethodName = "GetDoubleValue"
                    Case GetType(Bitmap) : valueMethodName = "GetBitmapValue"
                    Case GetType(EnumKeyContainer) : valueMethodName = "GetEnumValue"
                    Case GetType(DatePart) : valueMethodName = "GetDatePartValue"
                    Case GetType(TimePart) : valueMethodName = "GetTimePartValue"
                    Case GetType(Boolean) : valueMethodName = "GetBooleanValue"
                    Case Else : Throw New NotImplementedException($"Type '{dbProp.PropertyType.Name}' is not implemented")
                End Select

                If listMethodName IsNot Nothing Then
                    ' Me.AppendXListValue(dr, index, op.Prop): the collection property is read-only.
                    ilMethod.Emit(OpCodes.Ldarg_0)
                    ilMethod.Emit(OpCodes.Ldarg_1)
                    ilMethod.Emit(OpCodes.Ldc_I4, indexAtt.Id)
                    ilMethod.Emit(OpCodes.Ldloc_0)
                    ilMethod.Emit(OpCodes.Callvirt, dbProp.GetMethod)
                    ilMethod.Emit(OpCodes.Call, GetType(BaseDbToOperator).GetMethod(listMethodName))
                Else
                    ' op.Prop = Me.GetXValue(dr, index)
                    ilMethod.Emit(OpCodes.Ldloc_0)
                    ilMethod.Emit(OpCodes.Ldarg_0)
                    ilMethod.Emit(OpCodes.Ldarg_1)
                    ilMethod.Emit(OpCodes.Ldc_I4, indexAtt.Id)
                    ilMethod.Emit(OpCodes.Call, GetType(BaseDbToOperator).GetMethod(valueMethodName))
                    ilMethod.Emit(OpCodes.Callvirt, dbProp.SetMethod)
                End If
            Next

            ' The values were set by the loading itself, so the operator is handed back clean.
            ilMethod.Emit(OpCodes.Ldloc_0)
            ilMethod.Emit(OpCodes.Callvirt, GetType(IDirtyBase).GetMethod("MarkClean"))
            ilMethod.Emit(OpCodes.Ldloc_0)
            ilMethod.Emit(OpCodes.Ret)
            Return mb
        End Function

        ''' <summary>
        ''' Same selection and order as OperatorToDbLoader.GetOperatorDbFields, so rows are read in
        ''' the order they were inserted.
        ''' </summary>
        Private Function GetOperatorDbFields(opType As Type) As IEnumerable(Of PropertyInfo)
            Dim fields As New List(Of PropertyInfo)

            For Each prop In opType.GetProperties.SortByName
                If prop.GetCustomAttribute(GetType(DatabaseIndexAttribute)) IsNot Nothing Then
                    fields.Add(prop)
                End If
            Next

            Return fields
        End Function
    End Class
End Namespace
