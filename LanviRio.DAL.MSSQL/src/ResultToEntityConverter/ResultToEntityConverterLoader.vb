Imports System.Reflection
Imports System.Reflection.Emit
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity

Namespace ResultToEntityConverter
''' <summary>
''' Emits, at runtime, a converter subclass of EntityResultToEntityConverter for one configurable
''' entity type. The type is defined in the manifest's ModuleBuilder, and its generated code reads
''' each attributed property straight from SqlDataReader columns.
''' </summary>
Public Class ResultToEntityConverterLoader
    Private _Manifest As Domain.Manifest.IManifest
    Private _EntityType As Type

    Sub New(manifest As Domain.Manifest.IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub


    ReadOnly Property Manifest As Domain.Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    ReadOnly Property EntityType As Type
        Get
            Return _EntityType
        End Get
    End Property

    ''' <summary>
    ''' Builds and returns the new type; create an instance of it to convert rows. Both abstract
    ''' ConvertToEntityBase overloads get IL bodies, and the reader-only overload delegates to the
    ''' other, so only one body holds the per-property reads.
    ''' </summary>
    Function GetResultToEntityConverterType() As Type
        Dim resultToEntityConverterType = GetType(EntityResultToEntityConverter)
        Dim methodInfoStandard = resultToEntityConverterType.GetMethod("ConvertToEntityBase", {GetType(SqlDataReader), GetType(DynamicEntityBase)})
        Dim methodInfoWithNew = resultToEntityConverterType.GetMethod("ConvertToEntityBase", {GetType(SqlDataReader)})

        Dim modBuilder = Manifest.ModuleBuilder
        Dim entityName = EntityType.Name
        ' The type name is the entity name with a _ResultToEntityConverter suffix, e.g. Person
        ' becomes Person_ResultToEntityConverter.
        Dim tb = modBuilder.DefineType(String.Format("{0}_ResultToEntityConverter", entityName), TypeAttributes.Public, GetType(EntityResultToEntityConverter))

        Dim parameterTypesStandard = MethodHelper.GetMethodParameters(methodInfoStandard)
        Dim parameterTypesWithNew = MethodHelper.GetMethodParameters(methodInfoWithNew)

        ' FamANDAssem (2) Or Family (4) gives access value 6, which is Public, and Virtual lets
        ' this method override the abstract base overload.
        Dim methodBuilderConvert = tb.DefineMethod("ConvertToEntityBase", MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.Virtual, methodInfoStandard.ReturnType, parameterTypesStandard.ToArray())
        Dim methodILConvert = methodBuilderConvert.GetILGenerator()

        'Make two local variables
        methodILConvert.DeclareLocal(EntityType) 'object var
        ' In the emitted method, argument 0 is the converter, 1 the reader and 2 the entity passed
        ' in. The entity is stored in local 0 so every property setter and the final return use
        ' it.
        methodILConvert.Emit(OpCodes.Nop)
        methodILConvert.Emit(OpCodes.Ldarg_2)
        methodILConvert.Emit(OpCodes.Stloc_0)

        methodILConvert.DeclareLocal(GetType(Boolean)) 'result var

        ' Columns are consumed in property-name order, each property taking
        ' DatabaseReaderColumnCount columns, so the query's column order must follow this sort:
        ' e.g. Age (1), Kind (2), Name (1) are read from indexes 0, 1-2 and 3.
        Dim fieldOffset As Integer = 0
        For Each p In EntityType.GetProperties().SortByName()
            Dim att = p.GetCustomAttribute(Of LanviRio.Domain.FieldAttribute.BaseFieldAttribute)()
            If Not att Is Nothing Then
                GenerateSetPropertyCode(methodILConvert, p, fieldOffset, att)
                fieldOffset += att.DatabaseReaderColumnCount
            End If
        Next

        'Return the generated object
        methodILConvert.Emit(OpCodes.Ldloc_0)
        methodILConvert.Emit(OpCodes.Ret)
        ' Binds the emitted body to the abstract base method so calls through the base type reach
        ' it.
        tb.DefineMethodOverride(methodBuilderConvert, methodInfoStandard)

        'Build method with new
        Dim methodBuilderConvertWithNew = tb.DefineMethod("ConvertToEntityBase", MethodAttributes.FamANDAssem Or MethodAttributes.Family Or MethodAttributes.Virtual, methodInfoWithNew.ReturnType, parameterTypesWithNew.ToArray())
        Dim methodILConvertWithNew = methodBuilderConvertWithNew.GetILGenerator()

        methodILConvertWithNew.DeclareLocal(EntityType) 'object var

        'Make constructor info
        Dim constructorInfo As Reflection.ConstructorInfo = EntityType.GetConstructor(Type.EmptyTypes)

        methodILConvertWithNew.Emit(OpCodes.Nop)
        methodILConvertWithNew.Emit(OpCodes.Ldarg_0)
        methodILConvertWithNew.Emit(OpCodes.Ldarg_1)
        ' The stack is now converter, reader, new entity; the entity type needs the public
        ' parameterless constructor that GetConstructor(Type.EmptyTypes) looks up.
        methodILConvertWithNew.Emit(OpCodes.Newobj, constructorInfo)
        ' Calls the standard overload to fill the fresh entity, so both overloads share one set of
        ' column reads.
        methodILConvertWithNew.Emit(OpCodes.Callvirt, methodBuilderConvert)
        methodILConvertWithNew.Emit(OpCodes.Stloc_0)

        'Return the generated object
        methodILConvertWithNew.Emit(OpCodes.Ldloc_0)
        methodILConvertWithNew.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(methodBuilderConvertWithNew, methodInfoWithNew)

        Return tb.CreateType()

    End Function

    ''' <summary>
    ''' Emits the IL for one property: the entity as setter target, then converter, reader and the
    ''' property's column indexes as arguments to the matching Get helper. The helper's result feeds
    ''' the setter, and MarkClean on the entity follows.
    ''' </summary>
    Private Sub GenerateSetPropertyCode(methodIL As ILGenerator, p As Reflection.PropertyInfo, fieldOffset As Integer, att As LanviRio.Domain.FieldAttribute.BaseFieldAttribute)

        Dim methodInfoIsDBNull = GetType(EntityResultToEntityConverter).GetMethod("IsNotDbNull")
        Dim methodInfoMarkClean = GetType(EntityBase).GetMethod("MarkClean")

        'Get property type
        Dim propertyType As Type = p.PropertyType

        'Find correct reader method
        Dim methodName As String = Nothing

        ' Chooses the helper by exact property type; any other type, nullable and enum types
        ' included, throws while the converter is being built, not when rows are read.
        Select Case propertyType
            Case GetType(String)
                methodName = "GetString"
            Case GetType(Integer)
                methodName = "GetInteger"
            Case GetType(Double)
                methodName = "GetDouble"
            Case GetType(Date)
                methodName = "GetDate"
            Case GetType(TimeOnly)
                methodName = "GetTime"
            Case GetType(Drawing.Color)
                methodName = "GetColor"
            Case GetType(Boolean)
                methodName = "GetBoolean"
            Case GetType(Drawing.Bitmap)
                methodName = "GetBitmap"
            Case GetType(LanviRio.Domain.FieldDefinition.EnumFieldItem)
                methodName = "GetEnumItem"
            Case Else
                Throw New NotImplementedException(String.Format("Type '{0}' is not implemented", propertyType.Name))
        End Select

        ' The number of Ldc_I4 pushes below must match the helper's parameters after the reader:
        ' GetEnumItem takes two column indexes, the other helpers one.
        Dim methodInfoReadProperty = GetType(EntityResultToEntityConverter).GetMethod(methodName)

        'Load entity object
        methodIL.Emit(OpCodes.Ldloc_0)
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_1)

        For i = 0 To att.DatabaseReaderColumnCount - 1
            'Load the value to the stack
            methodIL.Emit(OpCodes.Ldc_I4, fieldOffset + i)
        Next
        'Call read method from reader object
        methodIL.Emit(OpCodes.Call, methodInfoReadProperty)

        'Set property on entity object
        methodIL.Emit(OpCodes.Callvirt, p.SetMethod)
        methodIL.Emit(OpCodes.Nop)

        'markclean
        methodIL.Emit(OpCodes.Ldloc_0)
        ' MarkClean runs after each setter, so the assignment made while loading leaves the entity
        ' clean.
        methodIL.Emit(OpCodes.Call, methodInfoMarkClean)

    End Sub

End Class
End Namespace
