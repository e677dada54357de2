Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Entity.FieldLoader
Imports LanviRio.Loader.Entity.Helpers

''' <summary>
''' Emits the record type of a manifest: a public subclass of DynamicEntityBase in the manifest's
''' ModuleBuilder, carrying an EntityAttribute with the entity name and table, one property per
''' field definition (added by the field loaders, in the order of the definition's Fields), a
''' parameterless constructor that sets the fields' defaults, ToDisplayString over the display name
''' field and DisposeProperties over the picture fields.
''' </summary>
Public Class EntityLoader

    Private _Manifest As IManifest

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Function GetEntityType() As Type
        Dim baseType As Type = GetType(DynamicEntityBase)
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType("DynamicEntity", TypeAttributes.Public Or TypeAttributes.Class, baseType)

        ' The DALs read the table name from this attribute on the type.
        Dim ah As New Common.Helpers.AttributeHelper
        tb.SetCustomAttribute(ah.NewAttribute(Of Domain.EntityAttribute.EntityAttribute)(New Object() {Manifest.EntityDefinition.Name, Manifest.EntityDefinition.DatabaseTable}))

        ' The constructor body stays open while the loaders append their defaults; it calls the
        ' protected base constructor first and is closed with Ret after the last field.
        Dim baseCtor As ConstructorInfo = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing)
        Dim ctor As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, Type.EmptyTypes)
        Dim ctor0IL As ILGenerator = ctor.GetILGenerator()
        ctor0IL.Emit(OpCodes.Ldarg_0)
        ctor0IL.Emit(OpCodes.Call, baseCtor)

        Dim properties As New Dictionary(Of IBaseFieldDefinition, PropertyBuilder)
        For Each field As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
            Dim loader As BaseFieldLoader = GetFieldLoader(field)
            properties.Add(field, loader.AppendEntity(_Manifest, tb, ctor0IL))
        Next
        ctor0IL.Emit(OpCodes.Ret)

        AddToDisplayString(tb, properties)
        AddDisposeProperties(tb, properties)

        Return tb.CreateType()
    End Function

    ''' <summary>
    ''' The match uses the exact runtime type of the definition, so every field type needs its own
    ''' case.
    ''' </summary>
    Public Shared Function GetFieldLoader(field As IBaseFieldDefinition) As BaseFieldLoader
        Select Case field.GetType()
            Case GetType(IdFieldDefinition)
                Return New IdFieldLoader(CType(field, IdFieldDefinition))
            Case GetType(ModifiedFieldDefinition)
                Return New ModifiedFieldLoader(CType(field, ModifiedFieldDefinition))
            Case GetType(StringFieldDefinition)
                Return New StringFieldLoader(CType(field, StringFieldDefinition))
            Case GetType(TextFieldDefinition)
                Return New TextFieldLoader(CType(field, TextFieldDefinition))
            Case GetType(IntegerFieldDefinition)
                Return New IntegerFieldLoader(CType(field, IntegerFieldDefinition))
            Case GetType(DoubleFieldDefinition)
                Return New DoubleFieldLoader(CType(field, DoubleFieldDefinition))
            Case GetType(DateFieldDefinition)
                Return New DateTimeFieldLoader(CType(field, DateFieldDefinition))
            Case GetType(TimeFieldDefinition)
                Return New TimeFieldLoader(CType(field, TimeFieldDefinition))
            Case GetType(ColorFieldDefinition)
                Return New ColorFieldLoader(CType(field, ColorFieldDefinition))
            Case GetType(BooleanFieldDefinition)
                Return New BooleanFieldLoader(CType(field, BooleanFieldDefinition))
            Case GetType(PictureFieldDefinition)
                Return New PictureFieldLoader(CType(field, PictureFieldDefinition))
            Case GetType(EnumFieldDefinition)
                Return New EnumFieldLoader(CType(field, EnumFieldDefinition))
            Case GetType(ConcatFieldDefinition)
                Return New ConcatFieldLoader(CType(field, ConcatFieldDefinition))
            Case GetType(AgeFieldDefinition)
                Return New AgeFieldLoader(CType(field, AgeFieldDefinition))
            Case GetType(AnniversaryFieldDefinition)
                Return New AnniversaryFieldLoader(CType(field, AnniversaryFieldDefinition))
            Case Else
                Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", field.GetType().Name))
        End Select
    End Function

    ''' <summary>
    ''' ToDisplayString returns the display name field's value through the matching
    ''' DisplayNameHelper function (a time is shown through its own ToString). Without a display
    ''' name field it returns Nothing.
    ''' </summary>
    Private Sub AddToDisplayString(tb As TypeBuilder, properties As Dictionary(Of IBaseFieldDefinition, PropertyBuilder))
        Dim mb As MethodBuilder = tb.DefineMethod("ToDisplayString", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, GetType(String), Type.EmptyTypes)
        Dim il As ILGenerator = mb.GetILGenerator()
        Dim field As IBaseFieldDefinition = Manifest.EntityDefinition.DisplayNameField
        If field Is Nothing OrElse Not properties.ContainsKey(field) Then
            il.Emit(OpCodes.Ldnull)
            il.Emit(OpCodes.Ret)
            Return
        End If

        Dim getter As MethodInfo = properties(field).GetGetMethod(True)
        Dim propertyType As Type = properties(field).PropertyType
        il.Emit(OpCodes.Ldarg_0)
        il.Emit(OpCodes.Call, getter)
        Dim helperName As String = GetDisplayNameHelperName(propertyType)
        If helperName Is Nothing Then
            il.Emit(OpCodes.Box, propertyType)
            il.Emit(OpCodes.Callvirt, GetType(Object).GetMethod("ToString", Type.EmptyTypes))
        Else
            il.Emit(OpCodes.Call, GetType(DisplayNameHelper).GetMethod(helperName, New Type() {propertyType}))
        End If
        il.Emit(OpCodes.Ret)
    End Sub

    Private Shared Function GetDisplayNameHelperName(propertyType As Type) As String
        Select Case propertyType
            Case GetType(String)
                Return NameOf(DisplayNameHelper.ToDisplayNameString)
            Case GetType(Integer)
                Return NameOf(DisplayNameHelper.ToDisplayNameInteger)
            Case GetType(Double)
                Return NameOf(DisplayNameHelper.ToDisplayNameDouble)
            Case GetType(Date)
                Return NameOf(DisplayNameHelper.ToDisplayNameDate)
            Case GetType(Drawing.Color)
                Return NameOf(DisplayNameHelper.ToDisplayNameColor)
            Case GetType(Boolean)
                Return NameOf(DisplayNameHelper.ToDisplayNameBoolean)
            Case GetType(Drawing.Bitmap)
                Return NameOf(DisplayNameHelper.ToDisplayNamePicture)
            Case GetType(EnumFieldItem)
                Return NameOf(DisplayNameHelper.ToDisplayNameEnum)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' DisposeProperties hands every picture (the only disposable field values) to the base
    ''' class's null-tolerant DisposeProperty.
    ''' </summary>
    Private Sub AddDisposeProperties(tb As TypeBuilder, properties As Dictionary(Of IBaseFieldDefinition, PropertyBuilder))
        Dim mb As MethodBuilder = tb.DefineMethod("DisposeProperties", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, Nothing, Type.EmptyTypes)
        Dim il As ILGenerator = mb.GetILGenerator()
        Dim disposeProperty As MethodInfo = GetType(DynamicEntityBase).GetMethod("DisposeProperty", New Type() {GetType(IDisposable)})
        For Each kvp In properties
            If GetType(IDisposable).IsAssignableFrom(kvp.Value.PropertyType) Then
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Call, kvp.Value.GetGetMethod(True))
                il.Emit(OpCodes.Call, disposeProperty)
            End If
        Next
        il.Emit(OpCodes.Ret)
    End Sub

End Class
