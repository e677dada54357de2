Imports System.Data.SQLite
Imports System.Drawing
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds, at runtime, a converter type for one entity type, derived from
    ''' EntityResultToEntityConverter and defined in the manifest's ModuleBuilder. The two-argument
    ''' ConvertToEntityBase override walks the entity's properties in name order. For each property
    ''' with a BaseFieldAttribute, it emits a call to the base class's typed reader helper, passing
    ''' consecutive column indexes, then calls the property setter and MarkClean. The one-argument
    ''' override creates the entity with its parameterless constructor and passes it to the
    ''' two-argument override. Column positions depend only on that alphabetical order and each
    ''' attribute's DatabaseReaderColumnCount, so the query must return columns in the same
    ''' sequence.
    ''' </summary>
    Public Class ResultToEntityConverterLoader

        Public ReadOnly Property Manifest As IManifest
        Public ReadOnly Property EntityType As Type

        Public Sub New(manifest As IManifest, entityType As Type)
            Me.Manifest = manifest
            Me.EntityType = entityType
        End Sub

        Public Function GetResultToEntityConverterType() As Type

            '  get methods for optimalization later (performance, save a lookup)
            Dim baseClass = GetType(EntityResultToEntityConverter)
            ' The two base overloads share a name, so they are told apart by their exact parameter
            ' type lists.
            Dim baseClassConvertToEntity As MethodInfo = baseClass.GetMethod("ConvertToEntityBase", {GetType(SQLiteDataReader), GetType(DynamicEntityBase)})
            Dim baseClassConvertToNewEntity As MethodInfo = baseClass.GetMethod("ConvertToEntityBase", {GetType(SQLiteDataReader)})

            'create a new TypeBuilder
            Dim moduleBuilder As ModuleBuilder = Manifest.ModuleBuilder
            ' For an entity type named Person, the generated type is named
            ' "Person_ResultToEntityConverter".
            Dim typeBuilder As TypeBuilder = moduleBuilder.DefineType(String.Format("{0}_ResultToEntityConverter", EntityType.Name), TypeAttributes.Public, baseClass)

            'define the method
            Dim parametersOverride As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(baseClassConvertToEntity)
            Dim parametersB As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(baseClassConvertToNewEntity)
            ' Return type and parameters are copied from the base overload, so the signature
            ' matches the method it overrides.
            Dim methodBuilderOverride = typeBuilder.DefineMethod("ConvertToEntityBase",
                                                        MethodAttributes.Virtual Or MethodAttributes.FamORAssem,
                                                        baseClassConvertToEntity.ReturnType,
                                                        parametersOverride.ToArray())

            'get IL generator for method
            Dim methodILOverride As ILGenerator = methodBuilderOverride.GetILGenerator()

            'declare local variable for the ent, and add return statement at the end
            methodILOverride.DeclareLocal(EntityType)
            ' Argument 0 is the converter, 1 the reader and 2 the entity passed in, which is kept
            ' in local 0 so that every property setter is called on it.
            methodILOverride.Emit(OpCodes.Nop)
            methodILOverride.Emit(OpCodes.Ldarg_2)
            methodILOverride.Emit(OpCodes.Stloc_0)

            'declare an extra local for changeState
            methodILOverride.DeclareLocal(GetType(Boolean))

            'set the values of the ent
            'the DB Reader offset is used to add the correct index number to every property get action
            Dim dbReaderOffset As Integer = 0
            ' Example: properties Age (1 column), Name (1 column) and Status (2 columns) read
            ' columns 0, 1, and then 2 and 3, and the next property would start at 4.
            For Each p In EntityType.GetProperties.SortByName
                ' Properties without the attribute are skipped and take up no reader columns.
                Dim att As BaseFieldAttribute = p.GetCustomAttribute(Of BaseFieldAttribute)
                If att IsNot Nothing Then
                    GenerateSetPropertyCode(methodILOverride, p, dbReaderOffset, att)
                    dbReaderOffset += att.DatabaseReaderColumnCount
                End If
            Next

            'add return statement
            methodILOverride.Emit(OpCodes.Ldloc_0)
            ' The entity passed in is returned after it has been filled, not a new instance.
            methodILOverride.Emit(OpCodes.Ret)

            'telling the clr that the generated method 
            'is overriding ConvertToEntityBase(dr As SQLiteDataReader, ent As DynamicEntityBase) As DynamicEntityBase
            typeBuilder.DefineMethodOverride(methodBuilderOverride, baseClassConvertToEntity)


            'define the method
            Dim methodBuilder = typeBuilder.DefineMethod("ConvertToEntityBase",
                                                        MethodAttributes.Virtual Or MethodAttributes.FamORAssem,
                                                        baseClassConvertToNewEntity.ReturnType,
                                                        parametersB.ToArray())

            'get IL generator for method
            Dim methodIL As ILGenerator = methodBuilder.GetILGenerator()

            'declare local variable for the ent, and add return statement at the end
            methodIL.DeclareLocal(EntityType)

            'get the constructor for later adding it
            Dim constructor = EntityType.GetConstructor(Type.EmptyTypes)


            ' Pushes the converter, the reader and a new entity, then callvirt dispatches to the
            ' generated two-argument override.
            methodIL.Emit(OpCodes.Nop)
            methodIL.Emit(OpCodes.Ldarg_0)
            methodIL.Emit(OpCodes.Ldarg_1)
            methodIL.Emit(OpCodes.Newobj, constructor)
            methodIL.Emit(OpCodes.Callvirt, methodBuilderOverride)
            methodIL.Emit(OpCodes.Stloc_0)


            'add return statement
            methodIL.Emit(OpCodes.Ldloc_0)
            methodIL.Emit(OpCodes.Ret)

            'telling the clr that the generated method 
            'is overriding ConvertToEntityBase(dr As SQLiteDataReader) As DynamicEntityBase
            typeBuilder.DefineMethodOverride(methodBuilder, baseClassConvertToNewEntity)

            ' CreateType completes the type, and the TypeBuilder takes no further members after
            ' this.
            Return typeBuilder.CreateType()
        End Function

        ''' <summary>
        ''' Each property adds this sequence: load the entity, load the converter and reader, load
        ''' one index per column, call the helper, call the setter with the result, then call
        ''' MarkClean on the entity.
        ''' </summary>
        Private Sub GenerateSetPropertyCode(methodIL As ILGenerator, p As PropertyInfo, fieldOffset As Integer, att As BaseFieldAttribute)
            Dim BaseClassCheckIsNotDbNull = GetType(EntityResultToEntityConverter).GetMethod("IsNotDbNull")
            Dim customInvoke As MethodInfo = GetType(EntityBase).GetMethod("MarkClean")

            Dim genericArgumentType As Type = p.PropertyType

            Dim customConverter As String = Nothing

            ' Only these exact property types are mapped, and any other type throws while the type
            ' is being built, before any row is read.
            Select Case genericArgumentType
                Case GetType(String)
                    customConverter = "GetString"
                Case GetType(Integer)
                    customConverter = "GetInteger"
                Case GetType(Double)
                    customConverter = "GetDouble"
                Case GetType(Date)
                    customConverter = "GetDate"
                Case GetType(TimeOnly)
                    customConverter = "GetTime"
                Case GetType(Color)
                    customConverter = "GetColor"
                Case GetType(Boolean)
                    customConverter = "GetBoolean"
                Case GetType(Bitmap)
                    customConverter = "GetBitmap"
                Case GetType(Domain.FieldDefinition.EnumFieldItem)
                    customConverter = "GetEnumItem"

                Case Else
                    Throw New NotImplementedException($"Type '{genericArgumentType.Name}' is not implemented")
            End Select
            ' The helper is found by name, and GetEnumItem takes two indexes, so an attribute's
            ' column count must equal the helper's number of index parameters.
            Dim custom As MethodInfo = GetType(EntityResultToEntityConverter).GetMethod(customConverter)

            ' The entity is pushed first so that it sits under the helper's result when the setter
            ' is called.
            methodIL.Emit(OpCodes.Ldloc_0)
            methodIL.Emit(OpCodes.Ldarg_0)
            methodIL.Emit(OpCodes.Ldarg_1)

            'get the getter method
            For i = 0 To att.DatabaseReaderColumnCount - 1
                ' Emits the absolute column indexes fieldOffset, fieldOffset + 1, and so on, one
                ' per reader column.
                methodIL.Emit(OpCodes.Ldc_I4, fieldOffset + i)
            Next
            methodIL.Emit(OpCodes.Call, custom)

            methodIL.Emit(OpCodes.Callvirt, p.SetMethod)
            methodIL.Emit(OpCodes.Nop)
            methodIL.Emit(OpCodes.Ldloc_0)
            ' Called after every assignment, so the entity is left clean after the last property
            ' is set.
            methodIL.Emit(OpCodes.Call, customInvoke)

        End Sub

    End Class

End Namespace
