Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.Manifest
Imports System.Reflection
Imports System.Reflection.Emit

Namespace ParameterConverter

    ''' <summary>
    ''' Builds, with Reflection.Emit, a subclass of EntityParameterConverter for one entity type.
    ''' Its AddParameters adds one command parameter per mapped property. The manifest's
    ''' ModuleBuilder hosts the generated type.
    ''' </summary>
    Public Class ParameterConverterLoader

        Private _Manifest As IManifest
        Private _EntityType As Type

        Public Sub New(manifest As IManifest, entityType As Type)
            _Manifest = manifest
            _EntityType = entityType
        End Sub

        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property

        Public Function GetParameterConverterType() As Type
            Dim bpcType = GetType(EntityParameterConverter)

            Dim methodInfo = bpcType.GetMethod("AddParameters")

            ' Each call defines a new type named after the entity, so an entity type Person gives
            ' Person_ParameterConverter, and the same name cannot be defined twice in one module.
            Dim converterBuilder = Manifest.ModuleBuilder.DefineType($"{EntityType.Name}_ParameterConverter", TypeAttributes.Public, bpcType)

            Dim paramTypes = {
                GetType(IManifest)
            }
            ' The generated constructor takes the same single IManifest parameter and chains to
            ' this base constructor.
            Dim ctorInfo = bpcType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy, Nothing, paramTypes, Nothing)

            Dim constructorIL = converterBuilder.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, paramTypes).GetILGenerator
            ' Loads Me and the manifest argument and calls the base constructor, the IL form of
            ' MyBase.New(manifest).
            constructorIL.Emit(OpCodes.Ldarg_0)
            constructorIL.Emit(OpCodes.Ldarg_1)
            constructorIL.Emit(OpCodes.Call, ctorInfo)
            constructorIL.Emit(OpCodes.Nop)
            constructorIL.Emit(OpCodes.Ret)

            'Determines the exact parameters for the AddParameters method
            Dim methodParams = MethodHelper.GetMethodParameters(methodInfo)

            ' FamANDAssem (2) Or Family (4) gives 6, the Public access value, which matches the
            ' Public MustOverride base method. Virtual, together with the override defined further
            ' down, makes this method replace the abstract AddParameters. Its parameter types
            ' (command, entity) are copied from the base signature.
            Dim addParametersMethod = converterBuilder.DefineMethod("AddParameters", MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.Virtual, methodInfo.ReturnType, methodParams.ToArray)

            Dim methodIL As ILGenerator = addParametersMethod.GetILGenerator()

            'Generate the parameter name map 
            Dim paramMap = New Helpers.ParameterHelper().GenerateParamMap(EntityType)

            ' Calls are emitted in the order SortByName returns the properties, so every entity of
            ' this type adds its parameters in that same order.
            For Each p In EntityType.GetProperties.SortByName
                Dim fieldAtt = p.GetCustomAttribute(Of BaseFieldAttribute)

                'For Properties the IdFieldAttribute applies AddParameters should not be implemented
                If TypeOf fieldAtt Is IdFieldAttribute Then
                    fieldAtt = Nothing
                End If

                'Ignore calculated attributes
                If fieldAtt IsNot Nothing AndAlso fieldAtt.IsFormula Then
                    fieldAtt = Nothing
                End If

                'Build AddParameters method calls
                If fieldAtt IsNot Nothing Then
                    ' Properties without a field attribute, id fields and formula fields never
                    ' reach this point. The parameter name is taken from the map entry for the
                    ' field's database column, so each remaining column needs an entry there.
                    GenerateAddParameterCall(methodIL, p, fieldAtt, paramMap(fieldAtt.DatabaseColumn))
                End If
            Next

            ' A single return ends the method after all emitted calls; AddParameters is a Sub, so
            ' nothing is left on the stack.
            methodIL.Emit(OpCodes.Ret)

            converterBuilder.DefineMethodOverride(addParametersMethod, methodInfo)

            ' Bakes the type, after which the builder can no longer change; callers create
            ' instances of the returned Type with an IManifest.
            Return converterBuilder.CreateType
        End Function

        ''' <summary>
        ''' Emits the equivalent of Me.AddXxxParameter(cmd, name, ent.Property), where argument 1 is
        ''' the command and argument 2 the entity. For example, a StringFieldAttribute property Name
        ''' becomes AddStringParameter(cmd, name, ent.Name). No conversion is emitted, so the
        ''' getter's return type must equal the value type of the chosen Add method.
        ''' </summary>
        Private Sub GenerateAddParameterCall(ByVal methodIL As ILGenerator, p As PropertyInfo, att As BaseFieldAttribute, paramInfo As Helpers.ParamInfo)

            Dim methodName = SwitchGetMethodName(att.GetType)

            ' Attribute types that map to Nothing get no call, so that property is left out of
            ' AddParameters.
            If Not (methodName = Nothing) Then

                Dim methodInfo = GetType(EntityParameterConverter).GetMethod(methodName)

                methodIL.Emit(OpCodes.Ldarg_0)
                methodIL.Emit(OpCodes.Ldarg_1)
                methodIL.Emit(OpCodes.Ldstr, paramInfo.ParamName)
                methodIL.Emit(OpCodes.Ldarg_2)
                methodIL.Emit(OpCodes.Callvirt, p.GetMethod)
                methodIL.Emit(OpCodes.Call, methodInfo)
                methodIL.Emit(OpCodes.Nop)
            End If

        End Sub

        ''' <summary>
        ''' Matches the exact attribute type, not subclasses. Any type not listed throws
        ''' SelectCaseNotImplementedException, and that exception also aborts
        ''' GetParameterConverterType.
        ''' </summary>
        Public Shared Function SwitchGetMethodName(attType As Type) As String

            Select Case attType
                Case GetType(IdFieldAttribute)
                    'Not implemented for properties (Property ValueId is automatically generated by the DB)
                    'AddParameters called for this type lies in the responsibility of the caller
                    Return Nothing

                Case GetType(ModifiedFieldAttribute)
                    'Not implemented for PVs. 
                    'AddParameters called for this type lies in the responsibility of the caller
                    Return Nothing

                Case GetType(StringFieldAttribute)
                    ' NameOf only yields the method name, so the Of Object type argument has no
                    ' effect; the name is looked up on EntityParameterConverter, which inherits
                    ' the method.
                    Return NameOf(BaseParameterConverter(Of Object).AddStringParameter)
                Case GetType(IntegerFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddIntegerParameter)
                Case GetType(DoubleFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddDoubleParameter)
                Case GetType(DateFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddDateParameter)
                Case GetType(TimeFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddTimeParameter)
                Case GetType(ColorFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddColorParameter)
                Case GetType(BooleanFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddBooleanParameter)
                Case GetType(PictureFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddBitmapParameter)
                Case GetType(EnumFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddEnumParameter)
                Case GetType(TextFieldAttribute)
                    Return NameOf(BaseParameterConverter(Of Object).AddStringParameter)
                Case GetType(AgeFieldAttribute)
                    'If the AgeFieldAttribute is directly applied to a property (NOT via ConcatFieldAttribute) 
                    'the AgeFieldAttribute only works as calculated field.
                    Return Nothing

                Case GetType(ConcatFieldAttribute)
                    'Not implemented for Properties (Only AnniversaryFieldAttribute has a valid internal implementation)
                    Return Nothing

                Case GetType(AnniversaryFieldAttribute)
                    Return Nothing

                Case Else
                    Throw New SelectCaseNotImplementedException($"Type '{attType.Name}' is not implemented")
            End Select

        End Function

    End Class

End Namespace
