Imports System.Reflection
Imports System.Reflection.Emit

Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds, at run time, a subclass of BaseViewEntityToClipboard whose InsertRow writes one cell for
''' each chosen field of an entity, for copying a list of records.
''' </summary>
Public Class EntityViewToClipboardLoader
    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    Private _EntityType As Type
    Public ReadOnly Property EntityType As Type
        Get
            Return _EntityType
        End Get
    End Property
    Private _Fields As IEnumerable(Of IBaseFieldDefinition)
    Public ReadOnly Property Fields As IEnumerable(Of IBaseFieldDefinition)
        Get
            Return _Fields
        End Get
    End Property
    ''' <summary>
    ''' Takes the field of each column in column order, so the cell order follows the columns.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type, ByVal columnsInfo As IEnumerable(Of EntityListColumnInfo))
        _Manifest = manifest
        _EntityType = entityType
        Dim l As New List(Of IBaseFieldDefinition)
        For Each ci As EntityListColumnInfo In columnsInfo
            l.Add(ci.Field)
        Next
        _Fields = l
    End Sub
    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type, ByVal fields As IEnumerable(Of IBaseFieldDefinition))
        _Manifest = manifest
        _EntityType = entityType
        _Fields = fields
    End Sub
    ''' <summary>
    ''' Follows the same steps as the details loader, but overrides InsertRow and emits a
    ''' constructor taking IManifest and a sequence of entities, as EntityViewToClipboardCreator
    ''' passes to Activator.CreateInstance.
    ''' </summary>
    Public Function GetEntityToClipboardType() As Type
        Dim baseType As Type = GetType(BaseViewEntityToClipboard)
        Dim mi As MethodInfo = baseType.GetMethod("InsertRow")
        Dim ctorParamTypes() As Type = {GetType(IManifest), GetType(IEnumerable(Of DynamicEntityBase))}
        Dim ctor As ConstructorInfo = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy, Nothing, ctorParamTypes, Nothing)
        Dim mb As ModuleBuilder = Me.Manifest.ModuleBuilder
        ' The name is built from the entity type name and the field Ids, for example
        ' Person_3.7_EntityViewToClipboard. A duplicate name in the module throws, so the creator
        ' caches the built type under a key made of the same parts.
        Dim tb As TypeBuilder = mb.DefineType($"{EntityType.Name}_{String.Join(".", Me.Fields.Select(Function(x) x.Id))}_EntityViewToClipboard", TypeAttributes.Public, baseType)
        Dim methodParams As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(mi)
        Dim ctorIL As ILGenerator = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, ctorParamTypes).GetILGenerator()
        Dim h As New ConstructorHelper
        h.EmitMyBaseNewCtor(ctorIL, ctorParamTypes, ctor)
        'Define method
        Dim methodBuilder As MethodBuilder = tb.DefineMethod("InsertRow",
                                                             MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.ReuseSlot,
                                                             mi.ReturnType,
                                                             methodParams.ToArray)
        Dim methodIL As ILGenerator = methodBuilder.GetILGenerator
        ' The Name of each field must match a public property of EntityType, and a property
        ' without a BaseFieldAttribute gives no cell.
        For Each fld As IBaseFieldDefinition In Fields
            Dim p As PropertyInfo = EntityType.GetProperty(fld.Name)
            Dim att As BaseFieldAttribute = p.GetCustomAttribute(Of BaseFieldAttribute)
            If Not att Is Nothing Then
                GenerateAppendCellCall(methodIL, p, att)
            End If
        Next
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ret)
        ' Makes the emitted method the override of the base InsertRow, so calls through the base
        ' type run it.
        tb.DefineMethodOverride(methodBuilder, mi)
        Return tb.CreateType
    End Function
    ''' <summary>
    ''' Emits Me.AppendX(sb, ent.Property) for one field; unlike the details loader, it writes no
    ''' label cell and no row open or close.
    ''' </summary>
    Private Sub GenerateAppendCellCall(ByVal methodIL As ILGenerator, ByVal p As PropertyInfo, ByVal att As BaseFieldAttribute)
        Dim appendMethodName As String = SwitchGetMethodName(att.GetType)
        ' The name is looked up on BaseViewEntityToClipboard, so every name SwitchGetMethodName
        ' returns must exist there as a public method.
        Dim appendCell As MethodInfo = GetType(BaseViewEntityToClipboard).GetMethod(appendMethodName)
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_1)
        ' The IL assumes InsertRow takes the StringBuilder first and the entity second. The getter
        ' result is passed straight on, so its type must match the parameter of the append method.
        methodIL.Emit(OpCodes.Ldarg_2)
        methodIL.Emit(OpCodes.Callvirt, p.GetMethod)
        methodIL.Emit(OpCodes.[Call], appendCell)

    End Sub
    ''' <summary>
    ''' Uses the same mapping by exact attribute type as the details loader, but as a separate copy,
    ''' so a new attribute type needs a case in each.
    ''' </summary>
    Public Shared Function SwitchGetMethodName(ByVal attType As Type) As String
        Select Case attType
            Case GetType(IdFieldAttribute)
                Return "AppendIntegerCell"
            Case GetType(ModifiedFieldAttribute)
                Return "AppendDateTimeCell"
            Case GetType(StringFieldAttribute)
                Return "AppendStringCell"
            Case GetType(IntegerFieldAttribute)
                Return "AppendIntegerCell"
            Case GetType(DoubleFieldAttribute)
                Return "AppendDoubleCell"
            Case GetType(DateFieldAttribute)
                Return "AppendDateCell"
            Case GetType(TimeFieldAttribute)
                Return "AppendTimeCell"
            Case GetType(ColorFieldAttribute)
                Return "AppendColorCell"
            Case GetType(BooleanFieldAttribute)
                Return "AppendBooleanCell"
            Case GetType(PictureFieldAttribute)
                Return "AppendPictureCell"
            Case GetType(EnumFieldAttribute)
                Return "AppendEnumCell"
            Case GetType(TextFieldAttribute)
                Return "AppendStringCell"
            Case GetType(AgeFieldAttribute)
                Return "AppendIntegerCell"
            Case GetType(ConcatFieldAttribute)
                Return "AppendStringCell"
            Case GetType(AnniversaryFieldAttribute)
                Return "AppendDateCell"
            Case Else
                ' An unlisted attribute type stops the whole type from being built.
                Throw New SelectCaseNotImplementedException($"Type '{attType.Name}' is not implemented")
        End Select
    End Function
End Class
