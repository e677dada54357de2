Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite
Imports System.Reflection.Metadata
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain
Imports LanviRio.Common.Extensions
Imports System.Collections.Generic
Imports System.Text
Imports System.Drawing

Namespace Conditions

    ''' <summary>
    ''' Builds a runtime subclass of BaseOperatorToDb in the manifest's ModuleBuilder. Its
    ''' GetOperatorSqlCommand override looks at the operator's type name and calls one generated
    ''' method per operator type.
    ''' </summary>
    Public Class OperatorToDbLoader

        Public ReadOnly Property Manifest As IManifest

        Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        ''' <summary>
        ''' Emits the per-operator methods first, then the dispatching override, and returns the
        ''' created Type. Calling this twice on the same module tries to define the name
        ''' "DynamicOperatorToDb" a second time.
        ''' </summary>
        Public Function GetOperatorToDbType() As Type

            Dim baseType As Type = GetType(BaseOperatorToDb)
            ' Found by name only, so the base class must keep a single method of that name, or
            ' GetMethod finds more than one match.
            Dim baseMethod As MethodInfo = baseType.GetMethod("GetOperatorSqlCommand")

            Dim mb As ModuleBuilder = Manifest.ModuleBuilder
            Dim tb As TypeBuilder = mb.DefineType("DynamicOperatorToDb",
                                                  TypeAttributes.Public,
                                                  baseType)

            ' This has to run before the override's IL is written, because the dispatch emits
            ' direct calls to these MethodBuilders.
            Dim functions As IDictionary(Of Type, MethodBuilder) = AppendOperatorToDbFunctions(tb)

            Dim methodPars As IEnumerable(Of Type) = LanviRio.Common.Helpers.MethodHelper.GetMethodParameters(baseMethod)
            ' Copies the return type and parameter types (IOperator, Integer) of the abstract
            ' method, so that DefineMethodOverride below can bind the two.
            Dim methodBuilderOverride As MethodBuilder = tb.DefineMethod("GetOperatorSqlCommand",
                                                                         MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.Virtual,
                                                                         baseMethod.ReturnType,
                                                                         methodPars.ToArray)
            Dim explizitOverrideIL As ILGenerator = methodBuilderOverride.GetILGenerator()

            ' Local layout relied on by the short Stloc/Ldloc forms: 0 holds the result command, 1
            ' the OperatorToDbInfo, 2 the operator type name, and 3 onward one Boolean per
            ' operator type. The declaration order must stay as it is.
            explizitOverrideIL.DeclareLocal(GetType(SQLiteCommand))
            ' Create a local variable of type OperatorToDbInfo
            Dim cmdInfoConstr As ConstructorInfo = GetType(OperatorToDbInfo).GetConstructor({GetType(Integer)})
            ' A new info is built on every call, so parameter numbering restarts at 0 and each
            ' returned command has its own parameter set.
            explizitOverrideIL.DeclareLocal(GetType(OperatorToDbInfo))
            explizitOverrideIL.Emit(OpCodes.Nop)
            explizitOverrideIL.Emit(OpCodes.Ldarg_2) ' Push the second parameter of the outer function (the condition id) onto the stack
            explizitOverrideIL.Emit(OpCodes.Newobj, cmdInfoConstr) ' create an instance of OperatorToDbInfo from the integer
            explizitOverrideIL.Emit(OpCodes.Stloc_1) ' store the OperatorToDbInfo in local variable 1
            ' Get the class name of the operator
            explizitOverrideIL.DeclareLocal(GetType(String))
            ' Argument 0 is the generated instance, so argument 1 is the operator. A Nothing
            ' operator fails here with a NullReferenceException from the callvirt.
            explizitOverrideIL.Emit(OpCodes.Ldarg_1)
            explizitOverrideIL.Emit(OpCodes.Callvirt, GetType(Object).GetMethod("GetType"))
            ' Only the simple Name is compared, without the namespace.
            explizitOverrideIL.Emit(OpCodes.Callvirt, GetType(MemberInfo).GetProperty("Name").GetMethod)
            explizitOverrideIL.Emit(OpCodes.Stloc_2)

            ' Every matched branch jumps here to return local 0. If no test matches, control falls
            ' through into AssertNotimplemented instead.
            Dim jumpOverReturnStatements As Label = explizitOverrideIL.DefineLabel()
            ' For each operator type this emits: if typeName.Equals(key.Name), set local 0 to the
            ' generated call or Nothing, then jump to the return. String.Equals(String) is ordinal
            ' and case-sensitive, and tests run in the dictionary's enumeration order.
            For Each function_ As KeyValuePair(Of Type, MethodBuilder) In functions

                Dim aLocal As LocalBuilder = explizitOverrideIL.DeclareLocal(GetType(Boolean))

                Dim endLabel As Label = explizitOverrideIL.DefineLabel()

                explizitOverrideIL.Emit(OpCodes.Nop)
                explizitOverrideIL.Emit(OpCodes.Ldloc_2)
                explizitOverrideIL.Emit(OpCodes.Ldstr, function_.Key.Name)
                explizitOverrideIL.Emit(OpCodes.Callvirt, GetType(String).GetMethod("Equals", {GetType(String)}))
                explizitOverrideIL.Emit(OpCodes.Stloc, aLocal.LocalIndex)
                explizitOverrideIL.Emit(OpCodes.Ldloc, aLocal.LocalIndex)
                ' endLabel is marked right after this branch, so a false test moves on to the next
                ' type's test.
                explizitOverrideIL.Emit(OpCodes.Brfalse, endLabel)

                ' Cast the IOperator variable to the type of its implementation
                If function_.Value IsNot Nothing Then
                    explizitOverrideIL.Emit(OpCodes.Ldarg_0)
                    explizitOverrideIL.Emit(OpCodes.Ldarg_1)
                    ' The cast is needed because the generated methods take the concrete operator
                    ' type. If the object is not of that type, castclass throws
                    ' InvalidCastException.
                    explizitOverrideIL.Emit(OpCodes.Castclass, function_.Key)
                    explizitOverrideIL.Emit(OpCodes.Ldloc_1)
                    ' Call, not Callvirt, because the target is a non-virtual method on this same
                    ' generated type, and argument 0 is pushed as its instance.
                    explizitOverrideIL.Emit(OpCodes.Call, function_.Value)
                Else
                    explizitOverrideIL.Emit(OpCodes.Ldnull)
                End If
                explizitOverrideIL.Emit(OpCodes.Stloc_0)

                explizitOverrideIL.Emit(OpCodes.Br, jumpOverReturnStatements)

                explizitOverrideIL.MarkLabel(endLabel)

            Next

            ' Reached only when no type name matched. AssertNotimplemented always throws, so the
            ' return below is reached in practice only by the branches.
            explizitOverrideIL.Emit(OpCodes.Nop)
            explizitOverrideIL.Emit(OpCodes.Ldarg_0)
            explizitOverrideIL.Emit(OpCodes.Ldloc_2)
            explizitOverrideIL.Emit(OpCodes.Call,
                                    GetType(BaseOperatorToDb).GetMethod("AssertNotimplemented"))
            explizitOverrideIL.Emit(OpCodes.Nop)

            explizitOverrideIL.MarkLabel(jumpOverReturnStatements)
            explizitOverrideIL.Emit(OpCodes.Ldloc_0)
            explizitOverrideIL.Emit(OpCodes.Ret)
            ' Binds the emitted method to the abstract base method, so callers that hold a
            ' BaseOperatorToDb reach the generated dispatch.
            tb.DefineMethodOverride(methodBuilderOverride, baseMethod)

            ' Completes the type. No more members can be added to tb after this.
            Return tb.CreateType()
        End Function

        ''' <summary>
        ''' Maps every type from OperatorDatabaseId.GetOperatorTypes to its generated method, or to
        ''' Nothing when the type has no DatabaseIndex properties. Dictionary.Add throws if the same
        ''' type is returned twice.
        ''' </summary>
        Private Function AppendOperatorToDbFunctions(tb As TypeBuilder) As IDictionary(Of Type, MethodBuilder)

            Dim resultDictionary As New Dictionary(Of Type, MethodBuilder)
            Dim types As IEnumerable(Of Type) = OperatorDatabaseId.GetOperatorTypes()

            For Each function_ As Type In types

                ' The same filtered and ordered list is passed on to AppendOperatorToDbFunction,
                ' so parameter numbering follows this order.
                Dim dbProps As IEnumerable(Of PropertyInfo) = GetOperatorDbFields(function_)

                If dbProps.Any Then
                    Dim methodBuilder As MethodBuilder = AppendOperatorToDbFunction(function_,
                                                                                    tb,
                                                                                    dbProps)
                    resultDictionary.Add(function_, methodBuilder)
                Else
                    resultDictionary.Add(function_, Nothing)
                End If

            Next


            Return resultDictionary

        End Function

        Private Function AppendOperatorToDbFunction(opType As Type, tb As TypeBuilder, dbProps As IEnumerable(Of PropertyInfo)) As MethodBuilder

            Dim funcName As String = $"GetSqlCommand_{opType.Name}"
            Dim aFunction As MethodBuilder = tb.DefineMethod(funcName,
                                                             MethodAttributes.Public,
                                                             GetType(SQLiteCommand),
                                                             {opType, GetType(OperatorToDbInfo)})

            Dim aFuncIL As ILGenerator = aFunction.GetILGenerator()
            aFuncIL.DeclareLocal(GetType(SQLiteCommand)) ' There is a local variable 0 to store the command

            ' The four pushes, instance, info, property value and attribute Id, line up with the
            ' Add*Query parameters (cmdInfo, value, index) that follow the instance.
            For Each prop As PropertyInfo In dbProps
                ' GetOperatorDbFields keeps only properties with this attribute, so dbIdAttribute
                ' is never Nothing here.
                Dim dbIdAttribute As DatabaseIndexAttribute = prop.GetCustomAttribute(Of DatabaseIndexAttribute)
                aFuncIL.Emit(OpCodes.Nop)
                aFuncIL.Emit(OpCodes.Ldarg_0) ' the instance of the generated class
                aFuncIL.Emit(OpCodes.Ldarg_2) ' param 2: the OperatorToDbInfo
                aFuncIL.Emit(OpCodes.Ldarg_1) ' param 1: The concrete operator
                aFuncIL.Emit(OpCodes.Callvirt, prop.GetMethod) ' get the property value
                aFuncIL.Emit(OpCodes.Ldc_I4, dbIdAttribute.Id) ' load the corresponding database id

                Dim methodName As String = Nothing
                ' Matches the exact declared property type. A property declared as List(Of String)
                ' or any other subtype does not match, and it throws while the type is being
                ' built, not when a command is made.
                Select Case prop.PropertyType
                    Case GetType(String)
                        methodName = "AddStringValueQuery"
                    Case GetType(IList(Of String))
                        methodName = "AddStringListValueQuery"
                    Case GetType(Integer)
                        methodName = "AddIntegerValueQuery"
                    Case GetType(DateTime)
                        methodName = "AddDateValueQuery"
                    Case GetType(TimeOnly)
                        methodName = "AddTimeValueQuery"
                    Case GetType(IEntityCollection(Of Tag.Tag))
                        methodName = "AddTagListValueQuery"
                    Case GetType(Double)
                        methodName = "AddDoubleValueQuery"
                    Case GetType(Bitmap)
                        methodName = "AddBitmapValueQuery"
                    Case GetType(EnumKeyContainer)
                        methodName = "AddEnumValueQuery"
                    Case GetType(DatePart)
                        methodName = "AddDatePartValueQuery"
                    Case GetType(TimePart)
                        methodName = "AddTimePartValueQuery"
                    Case GetType(Boolean)
                        methodName = "AddBooleanValueQuery"
                    Case Else
                        Throw New NotImplementedException($"Type '{prop.PropertyType.Name}' is not implemented")
                End Select

                ' The method is looked up by name on the base class. Its value parameter must
                ' accept the declared property type, because the pushed value is passed on without
                ' conversion.
                Dim aMethod As MethodInfo = GetType(BaseOperatorToDb).GetMethod(methodName)
                aFuncIL.Emit(OpCodes.Call, aMethod) ' Call the method that adds the value to the query
                aFuncIL.Emit(OpCodes.Nop)

            Next

            ' Runs after every property's Add*Query call, so the command text holds all appended
            ' INSERT statements.
            Dim aFinalizeMethod As MethodInfo = GetType(OperatorToDbInfo).GetMethod("FinalizeQueryCommand")
            aFuncIL.Emit(OpCodes.Ldarg_2)
            aFuncIL.Emit(OpCodes.Callvirt, aFinalizeMethod)
            aFuncIL.Emit(OpCodes.Nop)

            Dim aPropertyInfo As PropertyInfo = GetType(OperatorToDbInfo).GetProperty("Command")
            aFuncIL.Emit(OpCodes.Ldarg_2) ' get the OperatorToDbInfo
            aFuncIL.Emit(OpCodes.Callvirt, aPropertyInfo.GetMethod) ' load the command
            aFuncIL.Emit(OpCodes.Stloc_0) ' Store the command in the local variable 0
            aFuncIL.Emit(OpCodes.Ldloc_0) ' load the command
            aFuncIL.Emit(OpCodes.Ret)

            Return aFunction

        End Function

        ''' <summary>
        ''' Returns the properties marked with DatabaseIndexAttribute, in the order SortByName
        ''' gives. That order, not the attribute Id, decides the Increment numbers in parameter
        ''' names.
        ''' </summary>
        Private Function GetOperatorDbFields(opType As Type) As IEnumerable(Of PropertyInfo)

            Dim resultList As New List(Of PropertyInfo)

            For Each property_ As PropertyInfo In opType.GetProperties.SortByName
                Dim dbIdAttribute As Attribute = property_.GetCustomAttribute(GetType(DatabaseIndexAttribute))
                If dbIdAttribute IsNot Nothing Then
                    resultList.Add(property_)
                End If
            Next

            Return resultList

        End Function

    End Class

    ''' <summary>
    ''' State for one GetOperatorSqlCommand call: a fresh command, a text builder, a parameter
    ''' counter, and the condition id written into every INSERT.
    ''' </summary>
    Public Class OperatorToDbInfo
        Public ReadOnly Property Command As New SQLiteCommand
        Public ReadOnly Property QueryBuilder As New StringBuilder
        ''' <summary>
        ''' Raised once for each Add*Query call, list calls included, so parameter name prefixes
        ''' never repeat within one command.
        ''' </summary>
        Public Property Increment As Integer = 0
        Public ReadOnly Property ConditionId As Integer

        Public Sub New(conditionId As Integer)
            _ConditionId = conditionId
        End Sub

        ''' <summary>
        ''' Copies the whole builder into CommandText. Anything appended afterwards reaches the
        ''' command only if this is called again.
        ''' </summary>
        Public Sub FinalizeQueryCommand()
            Me.Command.CommandText = Me.QueryBuilder.ToString
        End Sub

    End Class

    ''' <summary>
    ''' Shared base for the hand-written and the runtime-generated converters. Its Add*Query helpers
    ''' are public and are called by name from IL emitted in the derived type.
    ''' </summary>
    Public MustInherit Class BaseOperatorToDb

        ''' <summary>
        ''' Each constant names the tbl_conditions_values column that receives the value. Integers,
        ''' enum keys, DatePart and TimePart all share ValueInteger.
        ''' </summary>
        Private Const DB_VALUE_TYPE_STRING As String = "ValueString"
        Private Const DB_VALUE_TYPE_DATE As String = "ValueDate"
        Private Const DB_VALUE_TYPE_TIME As String = "ValueTime"
        Private Const DB_VALUE_TYPE_BOOLEAN As String = "ValueBoolean"
        Private Const DB_VALUE_TYPE_INTEGER As String = "ValueInteger"
        Private Const DB_VALUE_TYPE_DOUBLE As String = "ValueDouble"
        Private Const DB_VALUE_TYPE_TAG_ID As String = "ValueTagId"

        ''' <summary>
        ''' Always throws. The generated dispatch calls it when no operator type name matched.
        ''' </summary>
        Public Sub AssertNotimplemented(opType As String)
            Throw New NotImplementedException($"Operator of type '{opType}' is not implemented")
        End Sub

        Public MustOverride Function GetOperatorSqlCommand(op As IOperator, conditionId As Integer) As System.Data.SQLite.SQLiteCommand

        ''' <summary>
        ''' Appends the parts of an sql insert statement to the code.
        ''' </summary>
        ''' <param name="cmdInfo">The operator to DB commandinfo</param>
        ''' <param name="valueTypeString">The type of the value</param>
        ''' <param name="valueParamName">The name of the parameter holding the value</param>
        ''' <param name="indexParamName">The name of the parameter holding the index</param>
        ''' <remarks></remarks>
        Private Sub AppendSqlInsert(cmdInfo As OperatorToDbInfo,
                                    valueTypeString As String,
                                    valueParamName As String,
                                    indexParamName As String)
            ' Each call appends one complete INSERT ending in a semicolon and a line break, so the
            ' command text becomes a batch with one row per value. ConditionId is written into the
            ' text as an integer, value and index go in as parameters, and SQLite fills modified
            ' when the statement runs, with fractional seconds.
            cmdInfo.QueryBuilder.AppendLine($"INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,{valueTypeString}) VALUES ({cmdInfo.ConditionId},{indexParamName},STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'),{valueParamName});")
        End Sub

        Public Sub AddBitmapValueQuery(cmdInfo As OperatorToDbInfo, value As String, index As Integer)
        End Sub

        Public Sub AddStringValueQuery(cmdInfo As OperatorToDbInfo, value As String, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_STRING,
                            valParam,
                            indexParam)
            ' The string goes through Limit with 255 before it is bound. A Nothing value fails on
            ' this extension call.
            cmdInfo.Command.Parameters.Add(valParam, DbType.String).Value = value.Limit(255)

            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        Public Sub AddIntegerValueQuery(cmdInfo As OperatorToDbInfo, value As Integer, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_INTEGER,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Written to ValueInteger as DbType.Int32, like AddIntegerValueQuery.
        ''' </summary>
        Public Sub AddDatePartValueQuery(cmdInfo As OperatorToDbInfo, value As DatePart, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_INTEGER,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        Public Sub AddTimePartValueQuery(cmdInfo As OperatorToDbInfo, value As TimePart, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_INTEGER,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Written to ValueDouble. The pattern of names and counter is the same as in the other
        ''' single-value helpers.
        ''' </summary>
        Public Sub AddDoubleValueQuery(cmdInfo As OperatorToDbInfo, value As Double, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_DOUBLE,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Double).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Double).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Only the container's Key is stored. A Nothing container throws on value.Key.
        ''' </summary>
        Public Sub AddEnumValueQuery(cmdInfo As OperatorToDbInfo, value As EnumKeyContainer, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_INTEGER,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = value.Key
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Written to ValueDate with DbType.Date.
        ''' </summary>
        Public Sub AddDateValueQuery(cmdInfo As OperatorToDbInfo, value As Date, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_DATE,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Date).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        Public Sub AddTimeValueQuery(cmdInfo As OperatorToDbInfo, value As TimeOnly, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_TIME,
                            valParam,
                            indexParam)
            ' Stored as text in HH:mm:ss form, so fractions of a second are dropped: 14:05:09.750
            ' becomes "14:05:09".
            cmdInfo.Command.Parameters.Add(valParam, DbType.String).Value = value.ToString("HH:mm:ss")
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Written to ValueBoolean with DbType.Boolean.
        ''' </summary>
        Public Sub AddBooleanValueQuery(cmdInfo As OperatorToDbInfo, value As Boolean, index As Integer)
            Dim valParam As String = $"@pValue_{cmdInfo.Increment}"
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            AppendSqlInsert(cmdInfo,
                            DB_VALUE_TYPE_BOOLEAN,
                            valParam,
                            indexParam)
            cmdInfo.Command.Parameters.Add(valParam, DbType.Boolean).Value = value
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        Public Sub AddStringListValueQuery(cmdInfo As OperatorToDbInfo, values As IEnumerable(Of String), index As Integer)
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            Dim internalIndex As Integer = 0
            ' A Nothing list throws on Any.
            If values.Any Then
                For Each value As String In values
                    Dim valParam As String = $"@pValue_{cmdInfo.Increment}_{internalIndex}"
                    AppendSqlInsert(cmdInfo,
                                    DB_VALUE_TYPE_STRING,
                                    valParam,
                                    indexParam)
                    cmdInfo.Command.Parameters.Add(valParam, DbType.String).Value = value.Limit(255)
                    internalIndex += 1
                Next
            Else 'Make sure, that for empty lists there also will be an entry in the DB
                Dim valParam As String = $"@pValue_{cmdInfo.Increment}_{internalIndex}"
                AppendSqlInsert(cmdInfo,
                                DB_VALUE_TYPE_STRING,
                                valParam,
                                indexParam)
                cmdInfo.Command.Parameters.Add(valParam, DbType.String).Value = String.Empty
            End If

            ' Added once, after the rows, because every INSERT above refers to this same
            ' parameter.
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

        ''' <summary>
        ''' Same scheme as AddStringListValueQuery, but stores each tag's GetId in ValueTagId. An
        ''' empty collection writes one row with DBNull.
        ''' </summary>
        Public Sub AddTagListValueQuery(cmdInfo As OperatorToDbInfo, values As IEntityCollection(Of LanviRio.Domain.Tag.Tag), index As Integer)
            Dim indexParam As String = $"@pIndex_{cmdInfo.Increment}"
            Dim internalIndex As Integer = 0
            If values.Any Then
                For Each value As Tag.Tag In values
                    Dim valParam As String = $"@pValue_{cmdInfo.Increment}_{internalIndex}"
                    AppendSqlInsert(cmdInfo,
                                    DB_VALUE_TYPE_TAG_ID,
                                    valParam,
                                    indexParam)
                    cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = value.GetId
                    internalIndex += 1
                Next
            Else 'Make sure, that for empty lists there also will be an entry in the DB
                Dim valParam As String = $"@pValue_{cmdInfo.Increment}_{internalIndex}"
                AppendSqlInsert(cmdInfo,
                                DB_VALUE_TYPE_TAG_ID,
                                valParam,
                                indexParam)
                cmdInfo.Command.Parameters.Add(valParam, DbType.Int32).Value = DBNull.Value
            End If
            cmdInfo.Command.Parameters.Add(indexParam, DbType.Int32).Value = index
            cmdInfo.Increment += 1
        End Sub

    End Class

    ''' <summary>
    ''' Hand-written counterpart of the generated type. It also dispatches on the operator's simple
    ''' type name and builds a fresh OperatorToDbInfo per call.
    ''' </summary>
    Public Class StaticOperatorToDb
        Inherits BaseOperatorToDb

        Public Overrides Function GetOperatorSqlCommand(op As IOperator, conditionId As Integer) As SQLiteCommand

            Dim opInfo As New OperatorToDbInfo(conditionId)

            Dim opTypeName As String = op.GetType.Name
            ' The IOperator argument is passed to a method typed for the concrete operator, and
            ' the name check above selects which one.
            If opTypeName.Equals("StringFieldSingleValueOperator") Then
                Return GetSqlCommand_StringFieldSingleValueOperator(op,
                                                                    opInfo)
            ElseIf opTypeName.Equals("StringFieldMultipleValueOperator") Then
                Return GetSqlCommand_StringFieldMultipleValueOperator(op,
                                                                      opInfo)
            ElseIf opTypeName.Equals("IntegerFieldSingleValueOperator") Then
                Return GetSqlCommand_IntegerFieldSingleValueOperator(op,
                                                                     opInfo)
            Else
                ' Throws, so the Return below never produces a value.
                AssertNotimplemented(opTypeName)
                Return Nothing
            End If
        End Function

        Public Function GetSqlCommand_StringFieldSingleValueOperator(op As StringFieldSingleValueOperator, cmdInfo As OperatorToDbInfo) As SQLiteCommand

            AddStringValueQuery(cmdInfo, op.Value, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command

        End Function

        ''' <summary>
        ''' All list entries are stored as rows that share valueIndex 1.
        ''' </summary>
        Public Function GetSqlCommand_StringFieldMultipleValueOperator(op As StringFieldMultipleValueOperator, cmdInfo As OperatorToDbInfo) As SQLiteCommand

            AddStringListValueQuery(cmdInfo, op.Values, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command

        End Function

        Public Function GetSqlCommand_IntegerFieldSingleValueOperator(op As IntegerFieldSingleValueOperator, cmdInfo As OperatorToDbInfo) As SQLiteCommand

            AddIntegerValueQuery(cmdInfo, op.Value, 1)
            cmdInfo.FinalizeQueryCommand()
            Return cmdInfo.Command

        End Function

    End Class

End Namespace
