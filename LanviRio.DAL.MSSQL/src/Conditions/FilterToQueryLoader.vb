Imports System.Reflection
Imports System.Text
Imports System.Reflection.Emit
Imports LanviRio.Domain.Manifest.API
Imports System.Runtime.CompilerServices
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Manifest

Namespace Conditions
    ''' <summary>
    ''' Emits a BaseFilterToQuery subclass whose PropertyToQuery override dispatches on the
    ''' property's runtime type and then on the operator type name, calling the matching base
    ''' handler method marked with OperatorTypeAttribute.
    ''' </summary>
    Public Class FilterToQueryLoader
#Region "Properties"
        ''' <summary>
        ''' Gets the manifest.
        ''' </summary>
        Public ReadOnly Property Manifest As IManifest
#End Region
#Region "Constructors"
        Public Sub New(ByVal manifest As IManifest)
            Me._Manifest = manifest
        End Sub
#End Region
#Region "Methods"
        ''' <summary>
        ''' Creates the filter to query.
        ''' </summary>
        Public Function GetFilterToQueryType() As Type
            Dim queryHelperType As Type = GetType(BaseFilterToQuery)
            Dim queryHelperCtorParameters As Type() = New Type() {GetType(IManifest), GetType(String), GetType(String)}
            ' The generated constructor takes these same three parameters and forwards them
            ' unchanged to this public base constructor.
            Dim queryHelperCtor As ConstructorInfo = queryHelperType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy, Nothing, queryHelperCtorParameters, Nothing)

            ' GetMethod by name alone throws AmbiguousMatchException if PropertyToQuery is
            ' overloaded.
            Dim queryGetCommandMethodInfo As MethodInfo = queryHelperType.GetMethod("PropertyToQuery")

            ' Build the class.

            Dim typeBuilder As TypeBuilder = Me.Manifest.ModuleBuilder.DefineType("DynamicFilterToQuery", TypeAttributes.Public, queryHelperType)
            ' Reusing the base parameter array keeps the forwarded arguments in step with the base
            ' constructor's signature.
            Dim ctorParameterTypes As Type() = queryHelperCtorParameters

            ' Build the constructor.

            Dim ctor As ConstructorBuilder = typeBuilder.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, ctorParameterTypes)

            ' Build the body.

            Dim il As ILGenerator = ctor.GetILGenerator()

            ' Call MyBase.New with the constructor parameters.
            Dim constructorHelper As New ConstructorHelper()
            ' Only the base call is written here; the generated type defines no fields, so nothing
            ' else needs initializing.
            constructorHelper.EmitMyBaseNewCtor(il, ctorParameterTypes, queryHelperCtor)

            ' Build PropertyToQuery override
            Dim dicOperators As IDictionary(Of Type, IList(Of FilterToQueryMethodInfo)) = GetOperatorGroups()

            ' Parameters are copied from the base method so the override can bind to it. In the
            ' body, argument 1 is the property and argument 2 is passed first to each handler.
            Dim propertyToQueryParameters As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(queryGetCommandMethodInfo)
            ' The two access flags OR together to the value of Public (2 Or 4 = 6), and Virtual
            ' lets the method take part in the override.
            Dim propertyToQueryBuilder As MethodBuilder = typeBuilder.DefineMethod("PropertyToQuery", MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.Virtual, queryGetCommandMethodInfo.ReturnType, propertyToQueryParameters.ToArray())
            Dim propertyToQueryIL As ILGenerator = propertyToQueryBuilder.GetILGenerator()

            ' Local 0 holds the operator type name; it is computed once and compared in every
            ' branch.
            propertyToQueryIL.DeclareLocal(GetType(String))
            Dim label As Label = propertyToQueryIL.DefineLabel()

            propertyToQueryIL.Emit(OpCodes.Nop)
            ' Pushes Me and the property, calls GetOperatorTypeName, and stores the result in
            ' local 0.
            propertyToQueryIL.Emit(OpCodes.Ldarg_0)
            propertyToQueryIL.Emit(OpCodes.Ldarg_1)
            propertyToQueryIL.Emit(OpCodes.Call, GetType(BaseFilterToQuery).GetMethod("GetOperatorTypeName"))
            propertyToQueryIL.Emit(OpCodes.Stloc_0)

            ' One block per property type: isinst yields null when argument 1 is not that type,
            ' and the branch then skips to the next type's test.
            For Each kvp As KeyValuePair(Of Type, IList(Of FilterToQueryMethodInfo)) In dicOperators
                Dim propertyTypeLabel As Label = propertyToQueryIL.DefineLabel()

                propertyToQueryIL.Emit(OpCodes.Nop)
                propertyToQueryIL.Emit(OpCodes.Ldarg_1)
                propertyToQueryIL.Emit(OpCodes.Isinst, kvp.Key)
                propertyToQueryIL.Emit(OpCodes.Brfalse, propertyTypeLabel)

                ' One test per operator. For example, two property types holding three and two
                ' operators give five comparisons, tried in dictionary order until one matches.
                For Each methodInfo As FilterToQueryMethodInfo In kvp.Value
                    Dim propertyItemLabel As Label = propertyToQueryIL.DefineLabel()

                    ' Callvirt on a null local throws NullReferenceException, so
                    ' GetOperatorTypeName must return a non-null string.
                    propertyToQueryIL.Emit(OpCodes.Ldloc_0)
                    ' Only the short type Name is compared, not the namespace-qualified name.
                    propertyToQueryIL.Emit(OpCodes.Ldstr, methodInfo.OperatorType.Name)
                    propertyToQueryIL.Emit(OpCodes.Callvirt, GetType(String).GetMethod("Equals", New Type() {GetType(String)}))
                    propertyToQueryIL.Emit(OpCodes.Brfalse, propertyItemLabel)
                    propertyToQueryIL.Emit(OpCodes.Ldarg_0)
                    propertyToQueryIL.Emit(OpCodes.Ldarg_2)
                    propertyToQueryIL.Emit(OpCodes.Ldarg_1)
                    propertyToQueryIL.Emit(OpCodes.Castclass, kvp.Key)
                    ' The handler is called as Me.Handler(argument 2, property cast to the key
                    ' type); its result stays on the stack and becomes the return value at the
                    ' shared label.
                    propertyToQueryIL.Emit(OpCodes.Call, methodInfo.MethodInfo)
                    propertyToQueryIL.Emit(OpCodes.Nop)
                    propertyToQueryIL.Emit(OpCodes.Br, label)

                    propertyToQueryIL.MarkLabel(propertyItemLabel)
                Next

                propertyToQueryIL.MarkLabel(propertyTypeLabel)
            Next

            ' Reached when no type and operator pair matched. For the IL to be valid,
            ' AssertNotimplemented must leave a value of the return type on the stack, just as the
            ' handler branches do.
            propertyToQueryIL.Emit(OpCodes.Nop)
            propertyToQueryIL.Emit(OpCodes.Ldarg_0)
            propertyToQueryIL.Emit(OpCodes.Ldloc_0)
            propertyToQueryIL.Emit(OpCodes.Call, GetType(BaseFilterToQuery).GetMethod("AssertNotimplemented"))
            propertyToQueryIL.Emit(OpCodes.Nop)

            propertyToQueryIL.MarkLabel(label)
            propertyToQueryIL.Emit(OpCodes.Ret)

            ' Binds the emitted method explicitly to the base PropertyToQuery.
            typeBuilder.DefineMethodOverride(propertyToQueryBuilder, queryGetCommandMethodInfo)

            ' The type name is fixed, and DefineType rejects a duplicate name in the same module,
            ' so the type can be built only once per ModuleBuilder.
            Return typeBuilder.CreateType()
        End Function
        ''' <summary>
        ''' Gets the method infos.
        ''' </summary>
        Private Function GetOperatorGroups() As IDictionary(Of Type, IList(Of FilterToQueryMethodInfo))
            ' Groups handlers by OperatorTypeAttribute.FieldType. A method listing several
            ' operators appears once for each of them.
            Dim result As New Dictionary(Of Type, IList(Of FilterToQueryMethodInfo))
            ' Starts with every operator type known to OperatorDatabaseId. Each type claimed by a
            ' handler is removed, so whatever remains has no handler.
            Dim allFilterTypes As List(Of Type) = OperatorDatabaseId.GetOperatorTypes().ToList()
            ' Loop through the method infos of the base filter to query class.
            For Each methodInfo As MethodInfo In GetType(BaseFilterToQuery).GetMethods()
                ' Get the fieldtype.
                Dim opTypeAtt As OperatorTypeAttribute = methodInfo.GetCustomAttribute(Of OperatorTypeAttribute)
                ' Found any operators supported?
                If opTypeAtt IsNot Nothing Then
                    ' Loop through the operators.
                    For Each opType As Type In opTypeAtt.OperatorTypes
                        ' Add to result.
                        Dim methodInfoOperatorType As New FilterToQueryMethodInfo(methodInfo, opType)
                        If Not result.ContainsKey(opTypeAtt.FieldType) Then
                            result.Add(opTypeAtt.FieldType, New List(Of FilterToQueryMethodInfo))
                        End If
                        ' Entries keep reflection order. If two methods claim the same operator
                        ' for one field type, both are emitted and the earlier one always wins.
                        result.Item(opTypeAtt.FieldType).Add(methodInfoOperatorType)
                        ' Remove as done.
                        allFilterTypes.Remove(opType)
                    Next
                End If
            Next

            ' Any missing handlers?
            If allFilterTypes.Any Then
                ' Builds a comma-separated quoted list; for example, types A and B give 'A','B'.
                Dim sb As New StringBuilder()
                Dim isFirst As Boolean = True
                For Each af As Type In allFilterTypes
                    If isFirst = False Then
                        sb.Append(","c)
                    End If
                    sb.Append("'"c)
                    sb.Append(af.Name)
                    sb.Append("'"c)
                    isFirst = False
                Next
                ' Thrown before any override IL is emitted, so a missing handler shows up when the
                ' type is first built rather than at query time.
                Throw New NotImplementedException(String.Format("The following operators do not have a handler function: {0}", sb.ToString))
            End If

            Return result
        End Function
#End Region
    End Class
End Namespace
