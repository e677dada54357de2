Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Text
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Manifest

Namespace Conditions

    ''' <summary>
    ''' Generates, at run time, a subclass of BaseFilterToQuery whose PropertyToQuery picks a
    ''' handler method by operator type and calls it.
    ''' </summary>
    Public Class FilterToQueryLoader

        Public Sub New(ByVal manifest As IManifest)
            _Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest

        ''' <summary>
        ''' The generated type has a forwarding constructor and an IL-built PropertyToQuery
        ''' override. The type is defined in the manifest's ModuleBuilder and baked by CreateType.
        ''' </summary>
        Public Function GetFilterToQueryType() As Type
            Dim baseType As Type = GetType(BaseFilterToQuery)

            ' This constructor signature (IManifest, String, String) is looked up on the base and
            ' duplicated on the generated type, so both accept the same arguments.
            Dim paramTypes() As Type = {GetType(IManifest), GetType(String), GetType(String)}
            Dim DbToBaseType As ConstructorInfo = baseType.GetConstructor(
                BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy,
                Nothing, paramTypes, Nothing)

            Dim PropToQuery As MethodInfo = baseType.GetMethod("PropertyToQuery")

            Dim DynamicDbToOperator As TypeBuilder = Manifest.ModuleBuilder.DefineType("DynamicFilterToQuery", TypeAttributes.Public, baseType)


            Dim DynamicCtor As ConstructorBuilder = DynamicDbToOperator.DefineConstructor(
                MethodAttributes.Public, CallingConventions.Standard, paramTypes)
            Dim DynamicCtorGenerator As ILGenerator = DynamicCtor.GetILGenerator()
            Dim ctorHelper As New ConstructorHelper
            ' The generated constructor does nothing but pass its three arguments on to the base
            ' constructor.
            ctorHelper.EmitMyBaseNewCtor(DynamicCtorGenerator, paramTypes, DbToBaseType)

            ' Building the groups throws if any known operator type lacks a handler, so type
            ' generation stops before any IL is written.
            Dim OperatorFilterToQueryGroups As IDictionary(Of Type, IList(Of FilterToQueryMethodInfo)) = GetOperatorGroups()

            Dim methodParams As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(PropToQuery)
            ' The override copies the base method's name, return type and parameters. In the
            ' access mask, OR-ing FamANDAssem (2) with Family (4) gives 6, which is the value of
            ' Public.
            Dim method As MethodBuilder = DynamicDbToOperator.DefineMethod(
                "PropertyToQuery",
                MethodAttributes.Virtual Or MethodAttributes.FamANDAssem Or MethodAttributes.Family,
                PropToQuery.ReturnType,
                methodParams.ToArray())
            Dim il As ILGenerator = method.GetILGenerator()

            Dim strType As Type = GetType(String)
            ' Local 0 holds the operator's type name, obtained from GetOperatorTypeName with the
            ' first parameter and the instance.
            il.DeclareLocal(strType)

            ' This label marks the exit just before Ret. A matched handler jumps here and so skips
            ' the AssertNotimplemented call.
            Dim fieldTypeNotFound As Label = il.DefineLabel()
            il.Emit(OpCodes.Nop)

            il.Emit(OpCodes.Ldarg_0)
            il.Emit(OpCodes.Ldarg_1)
            il.Emit(OpCodes.Call, GetType(BaseFilterToQuery).GetMethod("GetOperatorTypeName"))
            il.Emit(OpCodes.Stloc_0)

            ' One type test is emitted per group, in dictionary order. An operator that is not an
            ' instance of the group's key type skips all of that group's name comparisons.
            For Each kvp In OperatorFilterToQueryGroups

                Dim falseLabel As Label = il.DefineLabel()

                il.Emit(OpCodes.Nop)

                il.Emit(OpCodes.Ldarg_1) 'push the 2nd arg on the stack, (the operator incoming from the filter query)
                il.Emit(OpCodes.Isinst, kvp.Key) 'test if the incoming operator is of the group's type
                'OpCodes.Isinst does not throw an exception, it returns null if the test fails.
                il.Emit(OpCodes.Brfalse, falseLabel) 'short circuit the next bit here if the operator is not a match 


                For Each filterToQuery As FilterToQueryMethodInfo In kvp.Value

                    ' Within a group, the stored type name is compared with each handler's
                    ' OperatorType.Name. Only the simple name is used, without the namespace. For
                    ' example, the name "StringFieldEqualsOperator" selects the handler registered
                    ' for that type.
                    Dim notIdsEqual As Label = il.DefineLabel()

                    il.Emit(OpCodes.Ldloc_0)
                    il.Emit(OpCodes.Ldstr, filterToQuery.OperatorType.Name)
                    il.Emit(OpCodes.Callvirt, GetType(String).GetMethod("Equals", {GetType(String)}))
                    il.Emit(OpCodes.Brfalse, notIdsEqual)


                    ' The handler is called non-virtually with the instance, the second parameter,
                    ' and the operator cast to the group's key type.
                    il.Emit(OpCodes.Ldarg_0)
                    il.Emit(OpCodes.Ldarg_2)
                    'Load the condition operator to be converted into a DB query
                    'and call the concrete implementation of operator to query
                    il.Emit(OpCodes.Ldarg_1)
                    il.Emit(OpCodes.Castclass, kvp.Key)
                    il.Emit(OpCodes.Call, filterToQuery.MethodInfo)
                    il.Emit(OpCodes.Nop)

                    ' Whatever the handler returns stays on the evaluation stack across this
                    ' branch and is what Ret hands back.
                    il.Emit(OpCodes.Br, fieldTypeNotFound)

                    il.MarkLabel(notIdsEqual)

                Next

                il.MarkLabel(falseLabel)


            Next

            ' This point is reached only when no group and name matched. AssertNotimplemented then
            ' receives the instance and the stored type name.
            il.Emit(OpCodes.Nop)

            il.Emit(OpCodes.Ldarg_0)    'push the first arg on the stack
            il.Emit(OpCodes.Ldloc_0)    'push the second arg on the stack, (the Operator Class Type Name)
            il.Emit(OpCodes.Call, GetType(BaseFilterToQuery).GetMethod("AssertNotimplemented"))  'call the AssertNotimplemented(obj,str) method

            il.Emit(OpCodes.Nop)

            il.MarkLabel(fieldTypeNotFound)

            il.Emit(OpCodes.Ret)

            ' This binds the emitted method as the override of the base PropertyToQuery before the
            ' type is created.
            DynamicDbToOperator.DefineMethodOverride(method, PropToQuery)
            Return DynamicDbToOperator.CreateType

        End Function

        ''' <summary>
        ''' Scans the public methods of BaseFilterToQuery for OperatorTypeAttribute. Each operator
        ''' type named by an attribute is filed under the attribute's FieldType and crossed off the
        ''' list from OperatorDatabaseId. Anything left over is reported. For example, if A, B, C
        ''' and D are known and only A and C have handlers, the message ends "'B','D'".
        ''' </summary>
        Private Function GetOperatorGroups() As IDictionary(Of Type, IList(Of FilterToQueryMethodInfo))

            Dim opFilterToQueryMethods As New Dictionary(Of Type, IList(Of FilterToQueryMethodInfo))
            Dim unimplementedConditionOps As List(Of Type) = OperatorDatabaseId.GetOperatorTypes.ToList

            For Each m As MethodInfo In GetType(BaseFilterToQuery).GetMethods
                Dim attrib As OperatorTypeAttribute = m.GetCustomAttribute(Of OperatorTypeAttribute)()
                If attrib IsNot Nothing Then
                    For Each t In attrib.OperatorTypes
                        Dim dbToOp As New FilterToQueryMethodInfo(m, t)
                        ' Groups are keyed by the field type, not the operator type, so one group
                        ' can hold handlers for many operators.
                        If Not opFilterToQueryMethods.ContainsKey(attrib.FieldType) Then
                            opFilterToQueryMethods.Add(attrib.FieldType, New List(Of FilterToQueryMethodInfo))
                        End If
                        opFilterToQueryMethods(attrib.FieldType).Add(dbToOp)
                        ' Remove does nothing for a type that was never in the list and takes out
                        ' one occurrence per call.
                        unimplementedConditionOps.Remove(t)
                    Next
                End If
            Next
            Dim sb As StringBuilder
            If unimplementedConditionOps.Any Then
                sb = New StringBuilder
                Dim needComma As Boolean = False
                For Each op As Type In unimplementedConditionOps
                    If needComma Then
                        sb.Append(",")
                    End If
                    sb.Append("'")
                    sb.Append(op.Name)
                    sb.Append("'")
                    needComma = True
                Next
                Throw New NotImplementedException(
                        $"The following operators do not have a handler function: {sb.ToString()}")

            End If
            Return opFilterToQueryMethods
        End Function

    End Class
End Namespace
