Imports System.Drawing
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Conditions
  ''' <summary>
  ''' Builds, inside the manifest's dynamic module, a subclass of BaseOperatorToDb whose
  ''' GetOperatorSqlCommand is emitted IL that routes each operator to a generated per-type method.
  ''' </summary>
  Public Class OperatorToDbLoader

    Public Sub New(manifest As IManifest)
      _Manifest = manifest
    End Sub

    ReadOnly Property Manifest As IManifest

    ''' <summary>
    ''' The generated override behaves like: create OperatorToDbInfo(conditionId), take
    ''' op.GetType().Name, compare it with each known operator type name in turn, then call that
    ''' type's GetSqlCommand_ method or yield Nothing. If no name matched, it throws through
    ''' AssertNotimplemented.
    ''' </summary>
    Public Function GetOperatorToDbType() As Type
      Dim tOperatorToDb = GetType(BaseOperatorToDb)
      Dim miGetOperatorSqlCommand = tOperatorToDb.GetMethod("GetOperatorSqlCommand")

      Dim mb = Manifest.ModuleBuilder
      ' The type name is fixed, so a second call against the same ModuleBuilder would try to
      ' define DynamicOperatorToDb again; call this once per manifest module.
      Dim tb = mb.DefineType("DynamicOperatorToDb", TypeAttributes.Public, tOperatorToDb)
      Dim opTypeFunctions = AppendOperatorToDbFunctions(tb)

      Dim parameterTypes = MethodHelper.GetMethodParameters(miGetOperatorSqlCommand)
      ' Public and Virtual with the base signature, and tied to the abstract method by
      ' DefineMethodOverride below, so callers going through BaseOperatorToDb reach it.
      Dim mbGetOperatorSqlCommand = tb.DefineMethod("GetOperatorSqlCommand", MethodAttributes.Public Or MethodAttributes.Virtual, miGetOperatorSqlCommand.ReturnType, parameterTypes.ToArray)
      Dim ilMethod = mbGetOperatorSqlCommand.GetILGenerator()

      ' Local 0 holds the result, local 1 the OperatorToDbInfo built from argument 2
      ' (conditionId), and local 2 the operator's runtime type name. The Stloc_/Ldloc_ shortcuts
      ' below depend on this declaration order.
      ilMethod.DeclareLocal(GetType(SqlCommand))
      Dim ciCommandInfo = GetType(OperatorToDbInfo).GetConstructor({GetType(Integer)})
      ilMethod.DeclareLocal(GetType(OperatorToDbInfo))
      ilMethod.Emit(OpCodes.Nop)
      ilMethod.Emit(OpCodes.Ldarg_2)
      ilMethod.Emit(OpCodes.Newobj, ciCommandInfo)
      ilMethod.Emit(OpCodes.Stloc_1)
      ilMethod.DeclareLocal(GetType(String))
      ilMethod.Emit(OpCodes.Ldarg_1)
      ilMethod.Emit(OpCodes.Callvirt, GetType(Object).GetMethod("GetType"))
      ilMethod.Emit(OpCodes.Callvirt, GetType(MemberInfo).GetProperty("Name").GetMethod)
      ilMethod.Emit(OpCodes.Stloc_2)
      Dim endLabel = ilMethod.DefineLabel

      ' Each pass declares its own Boolean local for the comparison and jumps to endLabel on a
      ' match, so at most one branch runs.
      For Each pair In opTypeFunctions
        Dim localIf = ilMethod.DeclareLocal(GetType(Boolean))
        Dim labelIf = ilMethod.DefineLabel

        ilMethod.Emit(OpCodes.Nop)
        ilMethod.Emit(OpCodes.Ldloc_2)
        ' Only the simple type Name is compared, so operator types from different namespaces with
        ' the same Name cannot be told apart.
        ilMethod.Emit(OpCodes.Ldstr, pair.Key.Name)
        ilMethod.Emit(OpCodes.Callvirt, GetType(String).GetMethod("Equals", {GetType(String)}))
        ilMethod.Emit(OpCodes.Stloc, localIf.LocalIndex)
        ilMethod.Emit(OpCodes.Ldloc, localIf.LocalIndex)
        ilMethod.Emit(OpCodes.Brfalse, labelIf) 'If op is StringPropertyEqualsOp..

        If Not pair.Value Is Nothing Then
          ilMethod.Emit(OpCodes.Ldarg_0)
          ilMethod.Emit(OpCodes.Ldarg_1)
          ilMethod.Emit(OpCodes.Castclass, pair.Key)
          ilMethod.Emit(OpCodes.Ldloc_1)
          ilMethod.Emit(OpCodes.Call, pair.Value)
        Else
          ' Types without database properties leave Nothing as the result rather than throwing.
          ilMethod.Emit(OpCodes.Ldnull)
        End If


        ilMethod.Emit(OpCodes.Stloc_0)
        ilMethod.Emit(OpCodes.Br, endLabel)

        ilMethod.MarkLabel(labelIf)
      Next

      ' Reached only when no name matched; AssertNotimplemented throws, so the return below only
      ' hands back a value stored by a branch.
      ilMethod.Emit(OpCodes.Nop)
      ilMethod.Emit(OpCodes.Ldarg_0)
      ilMethod.Emit(OpCodes.Ldloc_2)
      ilMethod.Emit(OpCodes.Call, GetType(BaseOperatorToDb).GetMethod("AssertNotimplemented"))
      ilMethod.Emit(OpCodes.Nop)

      ilMethod.MarkLabel(endLabel)
      ilMethod.Emit(OpCodes.Ldloc_0)
      ilMethod.Emit(OpCodes.Ret)

      tb.DefineMethodOverride(mbGetOperatorSqlCommand, miGetOperatorSqlCommand)
      Return tb.CreateType
    End Function

    ''' <summary>
    ''' Maps every type from OperatorDatabaseId.GetOperatorTypes to its generated method, or to
    ''' Nothing when it has no DatabaseIndex properties; a type listed twice makes Dictionary.Add
    ''' throw.
    ''' </summary>
    Private Function AppendOperatorToDbFunctions(tb As TypeBuilder) As IDictionary(Of Type, MethodBuilder)
      Dim opTypeFunctions As New Dictionary(Of Type, MethodBuilder)
      Dim operatorTypes = OperatorDatabaseId.GetOperatorTypes
      For Each opType In operatorTypes
        Dim dbProps = GetOperatorDbFields(opType)

        If dbProps.Any() Then
          Dim mb = AppendOperatorToDbFunction(opType, tb, dbProps)
          opTypeFunctions.Add(opType, mb)
        Else
          opTypeFunctions.Add(opType, Nothing)
        End If

      Next

      Return opTypeFunctions
    End Function

    Private Function AppendOperatorToDbFunction(opType As Type, tb As TypeBuilder, dbProps As IEnumerable(Of PropertyInfo)) As MethodBuilder
      Dim mbName As String = $"GetSqlCommand_{opType.Name}"
      Dim mb = tb.DefineMethod(mbName, MethodAttributes.Public, GetType(SqlCommand), {opType, GetType(OperatorToDbInfo)})
      Dim ilMethod = mb.GetILGenerator()

      ' local variable to return ..
      ilMethod.DeclareLocal(GetType(SqlCommand))

      ' invoke AddXQuery for each database property
      For Each dbProp In dbProps

        ' Never Nothing here, because GetOperatorDbFields kept only properties carrying this
        ' attribute.
        Dim indexAtt As DatabaseIndexAttribute = dbProp.GetCustomAttribute(Of DatabaseIndexAttribute)

        ilMethod.Emit(OpCodes.Nop)
        ilMethod.Emit(OpCodes.Ldarg_0)
        ilMethod.Emit(OpCodes.Ldarg_2)
        ilMethod.Emit(OpCodes.Ldarg_1)
        ilMethod.Emit(OpCodes.Callvirt, dbProp.GetMethod)
        ilMethod.Emit(OpCodes.Ldc_I4, indexAtt.Id)


        Dim methodName As String = Nothing
        ' Matches the declared property type exactly: a property typed List(Of String) instead of
        ' IList(Of String), or any unlisted type, throws while the type is being built, not when a
        ' condition is saved.
        Select Case dbProp.PropertyType
          Case GetType(String) : methodName = "AddStringValueQuery"
          Case GetType(IList(Of String)) : methodName = "AddStringListValueQuery"
          Case GetType(Integer) : methodName = "AddIntegerValueQuery"
          Case GetType(Date) : methodName = "AddDateValueQuery"
          Case GetType(TimeOnly) : methodName = "AddTimeValueQuery"
          Case GetType(IEntityCollection(Of Domain.Tag.Tag)) : methodName = "AddTagListValueQuery"
          Case GetType(Double) : methodName = "AddDoubleValueQuery"
          Case GetType(Bitmap) : methodName = "AddBitmapValueQuery"
          Case GetType(EnumKeyContainer) : methodName = "AddEnumValueQuery"
          Case GetType(DatePart) : methodName = "AddDatePartValueQuery"
          Case GetType(TimePart) : methodName = "AddTimePartValueQuery"
          Case GetType(Boolean) : methodName = "AddBooleanValueQuery"
          Case Else : Throw New NotImplementedException($"Type '{dbProp.PropertyType.Name}' is not implemented")
        End Select

        ' The call consumes Me, info, the property value and the index id, in the Add…ValueQuery
        ' parameter order.
        Dim queryMethod = GetType(BaseOperatorToDb).GetMethod(methodName)
        ilMethod.Emit(OpCodes.Call, queryMethod)
        ilMethod.Emit(OpCodes.Nop)
      Next

      ' The command is finalized before it is returned, so its CommandText holds every INSERT
      ' appended above.
      Dim miFinalizeQueryCommand = GetType(OperatorToDbInfo).GetMethod("FinalizeQueryCommand")
      ilMethod.Emit(OpCodes.Ldarg_2)
      ilMethod.Emit(OpCodes.Callvirt, miFinalizeQueryCommand)
      ilMethod.Emit(OpCodes.Nop)
      Dim propCommand = GetType(OperatorToDbInfo).GetProperty("Command")
      ilMethod.Emit(OpCodes.Ldarg_2)
      ilMethod.Emit(OpCodes.Callvirt, propCommand.GetMethod)
      ilMethod.Emit(OpCodes.Stloc_0)
      ' return info.Command;
      ilMethod.Emit(OpCodes.Ldloc_0)
      ilMethod.Emit(OpCodes.Ret)
      Return mb
    End Function

    ''' <summary>
    ''' Returns the properties marked with DatabaseIndexAttribute in the order SortByName gives;
    ''' that order sets the INSERT order and parameter numbering, while the stored index comes from
    ''' the attribute's Id.
    ''' </summary>
    Private Function GetOperatorDbFields(opType As Type) As IEnumerable(Of PropertyInfo)
      Dim fields As New List(Of PropertyInfo)

      For Each prop In opType.GetProperties.SortByName
        Dim indexAtt = prop.GetCustomAttribute(GetType(DatabaseIndexAttribute))

        If (Not indexAtt Is Nothing) Then
          fields.Add(prop)
        End If
      Next

      Return fields
    End Function
  End Class
End Namespace
