Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Reflection.Emit

Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds, at run time, a subclass of BaseEntityDetailsToClipboard whose InsertEntityTable writes
''' one table row for each chosen field of one entity type.
''' </summary>
Public Class EntityDetailsToClipboardLoader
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
    ''' The field list is kept as given, and its order becomes the row order of the table; the Name
    ''' of each field must match a public property of entityType.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type, ByVal fields As IEnumerable(Of IBaseFieldDefinition))
        _Manifest = manifest
        _EntityType = entityType
        _Fields = fields
    End Sub
    ''' <summary>
    ''' Emits a constructor taking IManifest and DynamicEntityBase, plus an override of
    ''' InsertEntityTable that calls the base Append methods directly, then finishes the type. The
    ''' helper builds the new constructor from ctor and ctorParamTypes, so these types must match a
    ''' public base constructor.
    ''' </summary>
    Public Function GetEntityToClipboardType() As Type
        Dim baseType As Type = GetType(BaseEntityDetailsToClipboard)
        Dim mi As MethodInfo = baseType.GetMethod("InsertEntityTable")
        Dim ctorParamTypes() As Type = {GetType(IManifest), GetType(DynamicEntityBase)}
        Dim ctor As ConstructorInfo = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.FlattenHierarchy, Nothing, ctorParamTypes, Nothing)
        Dim mb As ModuleBuilder = Me.Manifest.ModuleBuilder
        ' The type name joins the entity type name and the field Ids with dots, so Person with Ids
        ' 3 and 7 gives Person_3.7_EntityDetailsToClipboard. Defining a name that already exists
        ' in the module throws, so each entity type and field list must have its type built once
        ' and then reused.
        Dim tb As TypeBuilder = mb.DefineType($"{EntityType.Name}_{String.Join(".", Me.Fields.Select(Function(x) x.Id))}_EntityDetailsToClipboard", TypeAttributes.Public, baseType)
        Dim methodParams As IEnumerable(Of Type) = MethodHelper.GetMethodParameters(mi)
        Dim ctorIL As ILGenerator = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, ctorParamTypes).GetILGenerator()
        Dim h As New ConstructorHelper
        h.EmitMyBaseNewCtor(ctorIL, ctorParamTypes, ctor)
        'Define method
        Dim methodBuilder As MethodBuilder = tb.DefineMethod("InsertEntityTable",
                                                             MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.ReuseSlot,
                                                             mi.ReturnType,
                                                             methodParams.ToArray)
        Dim methodIL As ILGenerator = methodBuilder.GetILGenerator
        ' A field whose property has no BaseFieldAttribute is skipped and adds no row;
        ' GetCustomAttribute throws if a property has more than one attribute that derives from
        ' it.
        For Each fld As IBaseFieldDefinition In Fields
            Dim p As PropertyInfo = EntityType.GetProperty(fld.Name)
            Dim att As BaseFieldAttribute = p.GetCustomAttribute(Of BaseFieldAttribute)
            If Not att Is Nothing Then
                GenerateAppendRowCall(methodIL, p, att)
            End If
        Next
        ' The body ends with a plain return after the last row, so if no field matches, the method
        ' writes nothing.
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ret)
        ' Binds the emitted method to the abstract base method, so calls made through the base
        ' type, such as the call in GetClipboardText, run the generated code.
        tb.DefineMethodOverride(methodBuilder, mi)
        ' After CreateType the builders can no longer change, and the returned Type can be
        ' instantiated.
        Return tb.CreateType
    End Function
    ''' <summary>
    ''' Emits one row for property p: the row opens, a string cell holds the attribute's Name as a
    ''' label, a cell holds the property value written by the method chosen from the attribute type,
    ''' then the row closes.
    ''' </summary>
    Private Sub GenerateAppendRowCall(ByVal methodIL As ILGenerator, ByVal p As PropertyInfo, ByVal att As BaseFieldAttribute)
        Dim appendMethodName As String = SwitchGetMethodName(att.GetType)
        Dim appendRowOpen As MethodInfo = GetType(BaseEntityDetailsToClipboard).GetMethod("AppendRowOpen")
        Dim appendStringCell As MethodInfo = GetType(BaseEntityDetailsToClipboard).GetMethod("AppendStringCell")
        Dim appendCell As MethodInfo = GetType(BaseEntityDetailsToClipboard).GetMethod(appendMethodName)
        Dim appendRowClose As MethodInfo = GetType(BaseEntityDetailsToClipboard).GetMethod("AppendRowClose")

        methodIL.Emit(OpCodes.Nop)
        'Write RowOpen
        methodIL.Emit(OpCodes.Ldarg_0)
        ' Argument 0 is the instance and argument 1 is the StringBuilder, so each emitted call is
        ' Me.AppendX(sb, ...).
        methodIL.Emit(OpCodes.Ldarg_1)
        methodIL.Emit(OpCodes.[Call], appendRowOpen)
        'Write field name
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_1)
        methodIL.Emit(OpCodes.Ldstr, att.Name)
        methodIL.Emit(OpCodes.[Call], appendStringCell)
        'Write value
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_1)
        ' Argument 2 is the entity. Its getter result goes straight onto the stack, so the
        ' property type must match the parameter of the chosen method; for example, an Integer
        ' property with IntegerFieldAttribute feeds AppendIntegerCell.
        methodIL.Emit(OpCodes.Ldarg_2)
        methodIL.Emit(OpCodes.Callvirt, p.GetMethod)
        methodIL.Emit(OpCodes.[Call], appendCell)
        'Write RowClose
        methodIL.Emit(OpCodes.Nop)
        methodIL.Emit(OpCodes.Ldarg_0)
        methodIL.Emit(OpCodes.Ldarg_1)
        methodIL.Emit(OpCodes.[Call], appendRowClose)

    End Sub
    ''' <summary>
    ''' Matches the exact attribute type, so a subclass of a listed attribute reaches Case Else.
    ''' Several attributes share a writer: Id and Age both give AppendIntegerCell, and Anniversary
    ''' gives AppendDateCell.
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
                ' Any unlisted attribute type stops the whole type from being built.
                Throw New SelectCaseNotImplementedException($"Type '{attType.Name}' is not implemented")
        End Select
    End Function
End Class
