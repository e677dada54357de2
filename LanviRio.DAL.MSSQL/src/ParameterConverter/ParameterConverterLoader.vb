Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.MSSQL.Helpers
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.Manifest

Namespace ParameterConverter
''' <summary>
''' Emits at run time a subclass of EntityParameterConverter for one entity type into
''' Manifest.ModuleBuilder. Its AddParameters override calls the typed Add*Parameter method for each
''' mapped property, using placeholder names from ParameterHelper, so no reflection is needed per
''' save.
''' </summary>
Public Class ParameterConverterLoader

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Public ReadOnly Property Manifest As IManifest

    Public ReadOnly Property EntityType As Type

#Region "Create Dynamic ParameterConverter"
    ''' <summary>
    ''' Dynamically generates the ParameterConverter
    ''' </summary>
    Public Function GetParameterConverterType() As Type
        'Get types
        Dim converterBaseType As Type = GetType(EntityParameterConverter)
        ' Looked up by name on the base class; DefineMethodOverride later binds the emitted method
        ' to exactly this MethodInfo.
        Dim addParameterMethod = converterBaseType.GetMethod("AddParameters")

        'Create type: ParameterConverter 
        Dim typeBuilder = Manifest.ModuleBuilder.DefineType(
            $"{EntityType.Name}_ParameterConverter",
            TypeAttributes.Public,
            converterBaseType)

        'Add Constructor
        Dim constructorParameters() As Type = {GetType(IManifest)}
        ' Finds the base constructor taking an IManifest; the emitted constructor only forwards
        ' its single argument to it.
        Dim parentEmptyConstructor = converterBaseType.GetConstructor(
            BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy,
            Nothing,
            constructorParameters,
            Nothing)

        Dim constructorIL = typeBuilder.DefineConstructor(
            MethodAttributes.Public,
            CallingConventions.Standard,
            constructorParameters).GetILGenerator

        ' This IL sequence is equivalent to MyBase.New(manifest): push this, push the manifest
        ' argument, call the base constructor, return.
        constructorIL.Emit(OpCodes.Ldarg_0) 'Load this
        constructorIL.Emit(OpCodes.Ldarg_1) 'Load arg 0 (manifest)
        constructorIL.Emit(OpCodes.Call, parentEmptyConstructor)
        constructorIL.Emit(OpCodes.Nop)
        constructorIL.Emit(OpCodes.Ret)

        ' Copies the parameter types of the base AddParameters so that the emitted signature
        ' matches and can override it.
        Dim addParameterDelegateParameters = MethodHelper.GetMethodParameters(addParameterMethod)

        Dim methodBuilder = typeBuilder.DefineMethod(
            addParameterMethod.Name,
            MethodAttributes.Family Or MethodAttributes.FamANDAssem Or MethodAttributes.Virtual,
            addParameterMethod.ReturnType,
            addParameterDelegateParameters.ToArray)

        'Create method: AddParameters
        Dim methodIL = methodBuilder.GetILGenerator

        ' The map is built with the same Id and formula filters as the loop below; the lookup by
        ' DatabaseColumn relies on both skipping exactly the same properties, otherwise it throws
        ' KeyNotFoundException.
        Dim paramHelper As New ParameterHelper
        Dim paramMap = paramHelper.GenerateParamMap(EntityType)
        'Loop through properties
        For Each prop As PropertyInfo In EntityType.GetProperties.SortByName
            Dim att As BaseFieldAttribute = prop.GetCustomAttribute(Of BaseFieldAttribute)
            If TypeOf att Is IdFieldAttribute Then att = Nothing 'Skip ID column
            If att IsNot Nothing AndAlso att.IsFormula Then att = Nothing 'Skip columns with Formula

            If att IsNot Nothing Then
                ' Modified fields reach this call with a Nothing ParamName, but
                ' SwitchGetMethodName returns Nothing for them, so no Ldstr with a null name is
                ' emitted.
                GenerateAddParameterCall(methodIL, prop, att, paramMap(att.DatabaseColumn))
            End If
        Next

        ' A single return ends the body after all the per-property calls.
        methodIL.Emit(OpCodes.Ret)

        ' Makes the emitted method the override of the base AddParameters, so calls through the
        ' base type reach the generated code.
        typeBuilder.DefineMethodOverride(methodBuilder, addParameterMethod)

        'Create dynamic type
        Return typeBuilder.CreateType
    End Function

    ''' <summary>
    ''' Generates call to ParameterConverter.AddXParameter(Property) for 
    ''' each property of the entity 
    ''' </summary>
    Private Sub GenerateAddParameterCall(methodIL As ILGenerator,
                                          p As PropertyInfo,
                                          att As BaseFieldAttribute,
                                          paramInfo As ParamInfo)

        ' A result of Nothing means the property contributes no parameter, and no IL is emitted
        ' for it.
        Dim getMethodName = SwitchGetMethodName(att.GetType)

        ' A String compared with Nothing in VB is treated like an empty string, so an empty method
        ' name is skipped as well.
        If getMethodName <> Nothing Then
            ' Resolved by name on EntityParameterConverter, so each returned name must match a
            ' public method there.
            Dim getParamConverterMethod = GetType(EntityParameterConverter).GetMethod(getMethodName)

            ' The stack is built as this, the command, the parameter name and the property value,
            ' so each Add*Parameter method must take the command, the name and the value in that
            ' order.
            methodIL.Emit(OpCodes.Ldarg_0) 'Load this
            methodIL.Emit(OpCodes.Ldarg_1) 'Load arg 0 (IDbCommand)
            methodIL.Emit(OpCodes.Ldstr, paramInfo.ParamName) 'Load parameter name
            methodIL.Emit(OpCodes.Ldarg_2) 'Load entity-object from arg 2
            ' Reads the property from the entity passed as the second argument of AddParameters.
            methodIL.Emit(OpCodes.Callvirt, p.GetMethod) 'Calls custom property
            ' A non-virtual Call invokes the base class implementation directly on this.
            methodIL.Emit(OpCodes.Call, getParamConverterMethod)
            methodIL.Emit(OpCodes.Nop)
        End If
    End Sub

    ''' <summary>
    ''' Selects the correct method for the type
    ''' E.g. ConvertStringToParameter for StringFields
    ''' </summary>
    Public Shared Function SwitchGetMethodName(attType As Type) As String
        ' Matches by exact Type equality; an unlisted attribute type throws, so a new field kind
        ' needs an entry here as well as in FieldTypeHelper.
        Select Case attType
            ' Id, Modified, Age, Concat and Anniversary return Nothing: Id comes from IDENTITY,
            ' Modified uses GETDATE(), and the last three have no database column.
            Case GetType(IdFieldAttribute)
                Return Nothing
            Case GetType(ModifiedFieldAttribute)
                Return Nothing
            Case GetType(StringFieldAttribute)
                Return "AddStringParameter"
            Case GetType(IntegerFieldAttribute)
                Return "AddIntegerParameter"
            Case GetType(DoubleFieldAttribute)
                Return "AddDoubleParameter"
            Case GetType(DateFieldAttribute)
                Return "AddDateParameter"
            Case GetType(TimeFieldAttribute)
                Return "AddTimeParameter"
            Case GetType(ColorFieldAttribute)
                Return "AddColorParameter"
            Case GetType(BooleanFieldAttribute)
                Return "AddBooleanParameter"
            Case GetType(PictureFieldAttribute)
                Return "AddBitmapParameter"
            Case GetType(EnumFieldAttribute)
                Return "AddEnumParameter"
            Case GetType(TextFieldAttribute)
                Return "AddTextParameter"
            Case GetType(AgeFieldAttribute)
                Return Nothing
            Case GetType(ConcatFieldAttribute)
                Return Nothing
            Case GetType(AnniversaryFieldAttribute)
                Return Nothing
            Case Else
                Throw New Common.Exceptions.SelectCaseNotImplementedException($"Type '{attType.Name}' is not implemented")
        End Select
    End Function

#End Region

End Class
End Namespace
