Imports System.Data.SQLite
Imports System.Drawing
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Manifest

Namespace Conditions

    ''' <summary>
    ''' Builds a runtime subclass of BaseDbToOperator in the manifest's ModuleBuilder, the reading
    ''' counterpart of OperatorToDbLoader. Its GetOperator override looks at the operator id stored
    ''' with the condition and calls one generated method per operator type, which creates the
    ''' operator and fills each DatabaseIndex property from the value rows that carry its index.
    ''' </summary>
    Public Class DbToOperatorLoader

        Public ReadOnly Property Manifest As IManifest

        Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        ''' <summary>
        ''' Emits the per-operator methods first, then the dispatching override, and returns the
        ''' created Type. Like OperatorToDbLoader, it defines its type name once per module.
        ''' </summary>
        Public Function GetOperatorToDbType() As Type

            Dim baseType As Type = GetType(BaseDbToOperator)
            Dim baseMethod As MethodInfo = baseType.GetMethod("GetOperator")

            Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType("DynamicDbToOperator",
                                                                      TypeAttributes.Public,
                                                                      baseType)

            Dim functions As IDictionary(Of Integer, MethodBuilder) = AppendDbToOperatorFunctions(tb)

            Dim methodBuilderOverride As MethodBuilder = tb.DefineMethod("GetOperator",
                                                                         MethodAttributes.Public Or MethodAttributes.Virtual,
                                                                         baseMethod.ReturnType,
                                                                         {GetType(SQLiteDataReader)})
            Dim il As ILGenerator = methodBuilderOverride.GetILGenerator()
            Dim opIdLocal As LocalBuilder = il.DeclareLocal(GetType(Integer))

            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldarg_1) ' the reader
            il.Emit(OpCodes.Call, baseType.GetMethod("GetOperatorId"))
            il.Emit(OpCodes.Stloc, opIdLocal)

            ' For each operator id: if opId = id, return the generated method's operator.
            For Each function_ As KeyValuePair(Of Integer, MethodBuilder) In functions
                Dim nextLabel As Label = il.DefineLabel()
                il.Emit(OpCodes.Ldloc, opIdLocal)
                il.Emit(OpCodes.Ldc_I4, function_.Key)
                il.Emit(OpCodes.Bne_Un, nextLabel)
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Ldarg_1)
                il.Emit(OpCodes.Call, function_.Value)
                il.Emit(OpCodes.Ret)
                il.MarkLabel(nextLabel)
            Next

            ' No id matched: AssertNotimplemented throws.
            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldloc, opIdLocal)
            il.Emit(OpCodes.Call, baseType.GetMethod("AssertNotimplemented"))
            il.Emit(OpCodes.Ldnull)
            il.Emit(OpCodes.Ret)

            tb.DefineMethodOverride(methodBuilderOverride, baseMethod)

            Return tb.CreateType()
        End Function

        ''' <summary>
        ''' Maps the database id of every operator type to its generated method.
        ''' </summary>
        Private Function AppendDbToOperatorFunctions(tb As TypeBuilder) As IDictionary(Of Integer, MethodBuilder)
            Dim resultDictionary As New Dictionary(Of Integer, MethodBuilder)

            For Each typeToId As KeyValuePair(Of Type, Integer) In OperatorDatabaseId.GetOperatorTypeToIdDict()
                resultDictionary.Add(typeToId.Value, AppendDbToOperatorFunction(typeToId.Key, tb, GetOperatorDbFields(typeToId.Key)))
            Next

            Return resultDictionary
        End Function

        ''' <summary>
        ''' Emits GetOperator_&lt;type&gt;(reader): a new operator, then for every value row of the
        ''' condition the property whose DatabaseIndex equals the row's value index is set (single
        ''' values) or appended to (lists). The operator is marked clean before it is returned.
        ''' </summary>
        Private Function AppendDbToOperatorFunction(opType As Type, tb As TypeBuilder, dbProps As IEnumerable(Of PropertyInfo)) As MethodBuilder

            Dim aFunction As MethodBuilder = tb.DefineMethod($"GetOperator_{opType.Name}",
                                                             MethodAttributes.Public,
                                                             opType,
                                                             {GetType(SQLiteDataReader)})
            Dim il As ILGenerator = aFunction.GetILGenerator()
            Dim opLocal As LocalBuilder = il.DeclareLocal(opType)
            Dim rowsLocal As LocalBuilder = il.DeclareLocal(GetType(OperatorValueRows))
            Dim indexLocal As LocalBuilder = il.DeclareLocal(GetType(Integer))

            Dim ctor As ConstructorInfo = opType.GetConstructor(Type.EmptyTypes)
            If ctor Is Nothing Then
                Throw New NotImplementedException($"Operator type '{opType.Name}' has no public parameterless constructor")
            End If
            il.Emit(OpCodes.Newobj, ctor)
            il.Emit(OpCodes.Stloc, opLocal)
            il.Emit(OpCodes.Ldarg_1)
            il.Emit(OpCodes.Newobj, GetType(OperatorValueRows).GetConstructor({GetType(SQLiteDataReader)}))
            il.Emit(OpCodes.Stloc, rowsLocal)

            Dim loopStart As Label = il.DefineLabel()
            Dim loopEnd As Label = il.DefineLabel()
            il.MarkLabel(loopStart)
            il.Emit(OpCodes.Ldloc, rowsLocal)
            il.Emit(OpCodes.Callvirt, GetType(OperatorValueRows).GetMethod("Read"))
            il.Emit(OpCodes.Brfalse, loopEnd)
            il.Emit(OpCodes.Ldloc, rowsLocal)
            il.Emit(OpCodes.Callvirt, GetType(OperatorValueRows).GetProperty("ValueIndex").GetMethod)
            il.Emit(OpCodes.Stloc, indexLocal)

            For Each prop As PropertyInfo In dbProps
                Dim dbIndexAttribute As DatabaseIndexAttribute = prop.GetCustomAttribute(Of DatabaseIndexAttribute)
                Dim methodName As String = Nothing
                Dim isList As Boolean = False
                ' The same property types as OperatorToDbLoader writes. A Bitmap is never written,
                ' so it has no row to read.
                Select Case prop.PropertyType
                    Case GetType(String)
                        methodName = "GetStringValue"
                    Case GetType(IList(Of String))
                        methodName = "AppendStringListValue"
                        isList = True
                    Case GetType(Integer)
                        methodName = "GetIntegerValue"
                    Case GetType(DateTime)
                        methodName = "GetDateValue"
                    Case GetType(TimeOnly)
                        methodName = "GetTimeValue"
                    Case GetType(IEntityCollection(Of Tag.Tag))
                        methodName = "AppendTagListValue"
                        isList = True
                    Case GetType(Double)
                        methodName = "GetDoubleValue"
                    Case GetType(Bitmap)
                        Continue For
                    Case GetType(EnumKeyContainer)
                        methodName = "GetEnumValue"
                    Case GetType(DatePart)
                        methodName = "GetDatePartValue"
                    Case GetType(TimePart)
                        methodName = "GetTimePartValue"
                    Case GetType(Boolean)
                        methodName = "GetBooleanValue"
                    Case Else
                        Throw New NotImplementedException($"Type '{prop.PropertyType.Name}' is not implemented")
                End Select
                Dim aMethod As MethodInfo = GetType(BaseDbToOperator).GetMethod(methodName)

                Dim nextProperty As Label = il.DefineLabel()
                il.Emit(OpCodes.Ldloc, indexLocal)
                il.Emit(OpCodes.Ldc_I4, dbIndexAttribute.Id)
                il.Emit(OpCodes.Bne_Un, nextProperty)
                If isList Then
                    ' Append(reader, index, op.Property)
                    il.Emit(OpCodes.Ldarg_0)
                    il.Emit(OpCodes.Ldarg_1)
                    il.Emit(OpCodes.Ldc_I4, dbIndexAttribute.Id)
                    il.Emit(OpCodes.Ldloc, opLocal)
                    il.Emit(OpCodes.Callvirt, prop.GetMethod)
                    il.Emit(OpCodes.Call, aMethod)
                Else
                    ' op.Property = Get(reader, index)
                    il.Emit(OpCodes.Ldloc, opLocal)
                    il.Emit(OpCodes.Ldarg_0)
                    il.Emit(OpCodes.Ldarg_1)
                    il.Emit(OpCodes.Ldc_I4, dbIndexAttribute.Id)
                    il.Emit(OpCodes.Call, aMethod)
                    il.Emit(OpCodes.Callvirt, prop.SetMethod)
                End If
                il.Emit(OpCodes.Br, loopStart)
                il.MarkLabel(nextProperty)
            Next

            ' A row whose index no property carries is passed over.
            il.Emit(OpCodes.Br, loopStart)
            il.MarkLabel(loopEnd)

            il.Emit(OpCodes.Ldloc, opLocal)
            il.Emit(OpCodes.Callvirt, GetType(Dirty.IDirtyBase).GetMethod("MarkClean"))
            il.Emit(OpCodes.Ldloc, opLocal)
            il.Emit(OpCodes.Ret)

            Return aFunction
        End Function

        ''' <summary>
        ''' The properties marked with DatabaseIndexAttribute, as OperatorToDbLoader selects them.
        ''' </summary>
        Private Function GetOperatorDbFields(opType As Type) As IEnumerable(Of PropertyInfo)
            Return opType.GetProperties.Where(Function(p) p.GetCustomAttribute(GetType(DatabaseIndexAttribute)) IsNot Nothing).ToList
        End Function

    End Class

    ''' <summary>
    ''' Walks the value rows of the condition the reader is on. A condition with no value rows has
    ''' one row with no value id, and Read returns False at once. Otherwise the first Read stays on
    ''' the current row and each further Read moves the reader one row on, so the reader ends on the
    ''' condition's last row.
    ''' </summary>
    Public Class OperatorValueRows

        Private ReadOnly _Reader As SQLiteDataReader
        Private _Started As Boolean
        Private _IndexesLeft As Integer
        Private _RowsLeft As Integer

        Public Sub New(dr As SQLiteDataReader)
            _Reader = dr
        End Sub

        ''' <summary>
        ''' The DatabaseIndex the current value row belongs to.
        ''' </summary>
        Public ReadOnly Property ValueIndex As Integer
            Get
                Return _Reader.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INDEX)
            End Get
        End Property

        Public Function Read() As Boolean
            If Not _Started Then
                _Started = True
                If _Reader.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_ID) Then Return False
                _IndexesLeft = _Reader.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_COUNT) - 1
                _RowsLeft = _Reader.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_COUNT) - 1
                Return True
            End If

            ' Rows of the same value index follow each other.
            If _RowsLeft > 0 Then
                _Reader.Read()
                _RowsLeft -= 1
                Return True
            End If

            If _IndexesLeft > 0 Then
                _Reader.Read()
                _IndexesLeft -= 1
                _RowsLeft = _Reader.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_COUNT) - 1
                Return True
            End If

            Return False
        End Function

    End Class

    ''' <summary>
    ''' Shared base for the hand-written and the runtime-generated readers of saved operators. Its
    ''' helpers are public and are called by name from IL emitted in the derived type. Each Get…Value
    ''' reads the value column of its type from the current row when the row carries the given
    ''' DatabaseIndex, and otherwise gives the type's default; each Append…Value adds the current
    ''' row's value to the list under the same rule.
    ''' </summary>
    Public MustInherit Class BaseDbToOperator

        Public MustOverride Function GetOperator(ByVal dr As SQLiteDataReader) As IOperator

        ''' <summary>
        ''' Always throws. The generated dispatch calls it when no operator id matched.
        ''' </summary>
        Public Sub AssertNotimplemented(opId As Integer)
            Throw New NotImplementedException($"Operator with database id '{opId}' is not implemented")
        End Sub

        Public Function GetOperatorId(ByVal dr As SQLiteDataReader) As Integer
            Return dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_OPERATOR_TYPE)
        End Function

        Public Sub AdvanceToNextRow(ByVal dr As SQLiteDataReader)
            dr.Read()
        End Sub

        Private Function HasValue(ByVal dr As SQLiteDataReader, index As Integer, column As Integer) As Boolean
            Return Not dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_ID) AndAlso
                dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INDEX) = index AndAlso
                Not dr.IsDBNull(column)
        End Function

        Public Function GetStringValue(ByVal dr As SQLiteDataReader, index As Integer) As String
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_STRING) Then Return Nothing
            Return dr.GetString(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_STRING)
        End Function

        Public Function GetIntegerValue(ByVal dr As SQLiteDataReader, index As Integer) As Integer
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER) Then Return 0
            Return dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER)
        End Function

        Public Function GetDoubleValue(ByVal dr As SQLiteDataReader, index As Integer) As Double
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DOUBLE) Then Return 0
            Return dr.GetDouble(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DOUBLE)
        End Function

        Public Function GetBooleanValue(ByVal dr As SQLiteDataReader, index As Integer) As Boolean
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_BOOLEAN) Then Return False
            Return dr.GetBoolean(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_BOOLEAN)
        End Function

        Public Function GetDateValue(ByVal dr As SQLiteDataReader, index As Integer) As Date
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DATE) Then Return Nothing
            Return dr.GetDateTime(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DATE)
        End Function

        ''' <summary>
        ''' Times are stored as text in HH:mm:ss form.
        ''' </summary>
        Public Function GetTimeValue(ByVal dr As SQLiteDataReader, index As Integer) As TimeOnly
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_TIME) Then Return Nothing
            Return TimeOnly.Parse(dr.GetString(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_TIME))
        End Function

        ''' <summary>
        ''' Only the key is stored; the container's display values are not.
        ''' </summary>
        Public Function GetEnumValue(ByVal dr As SQLiteDataReader, index As Integer) As EnumKeyContainer
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER) Then Return Nothing
            Dim value As New EnumKeyContainer(dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER))
            value.MarkClean()
            Return value
        End Function

        Public Function GetDatePartValue(ByVal dr As SQLiteDataReader, index As Integer) As DatePart
            Return CType(GetIntegerValue(dr, index), DatePart)
        End Function

        Public Function GetTimePartValue(ByVal dr As SQLiteDataReader, index As Integer) As TimePart
            Return CType(GetIntegerValue(dr, index), TimePart)
        End Function

        ''' <summary>
        ''' An empty list is stored as a single empty string, which adds nothing here.
        ''' </summary>
        Public Sub AppendStringListValue(ByVal dr As SQLiteDataReader, index As Integer, values As IList(Of String))
            Dim value As String = GetStringValue(dr, index)
            If value Is Nothing Then Return
            If value.Length = 0 AndAlso dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_COUNT) = 1 Then Return
            values.Add(value)
        End Sub

        ''' <summary>
        ''' An empty list is stored as a single row without tag, which adds nothing here.
        ''' </summary>
        Public Sub AppendTagListValue(ByVal dr As SQLiteDataReader, index As Integer, tags As IEntityCollection(Of Tag.Tag))
            If Not HasValue(dr, index, EntityFilterSelectQueryBuilder.R1_IDX_TAG_ID) Then Return
            Dim converter As New TagResultToEntityConverter With {.Offset = EntityFilterSelectQueryBuilder.R1_IDX_TAG_ID}
            tags.Add(converter.ConvertToEntityBase(dr))
        End Sub

    End Class

End Namespace
