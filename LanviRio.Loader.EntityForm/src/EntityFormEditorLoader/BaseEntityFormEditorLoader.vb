Imports System.Linq
Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Attributes

Namespace EntityFormEditorLoader
''' <summary>
''' Common part of the field loaders: defines the form's field of type TField, the method that
''' writes an edited value back to the entity property (ChangedMethod), lets the subclass emit the
''' creation of the field into the constructor, and appends the loading of the property value into
''' the field to LoadControls.
''' </summary>
Public MustInherit Class BaseEntityFormEditorLoader(Of TField, TValue)
    Implements IEntityFormFieldLoader

    Private _LocalField As FieldBuilder
    Private _ChangedMethod As MethodBuilder

    ''' <summary>
    ''' The form field that holds the created TField.
    ''' </summary>
    Public ReadOnly Property LocalField As FieldBuilder Implements IEntityFormFieldLoader.LocalField
        Get
            Return _LocalField
        End Get
    End Property

    ''' <summary>
    ''' Instance method of the form taking the field's value; it stores the value in the entity
    ''' property.
    ''' </summary>
    Protected ReadOnly Property ChangedMethod As MethodBuilder
        Get
            Return _ChangedMethod
        End Get
    End Property

    ''' <summary>
    ''' Emits into the constructor: creation of the field (manifest, table layout, info, handler)
    ''' stored in LocalField.
    ''' </summary>
    Protected MustOverride Sub AppendNewFieldStatement(ByRef ctor0IL As ILGenerator, entityPropertyInfo As PropertyInfo, locTbl As FieldBuilder)

    Public Sub AddFieldToEntityForm(ByRef tb As TypeBuilder, ByRef ctor0IL As ILGenerator, ByRef loadControlMethodIL As ILGenerator, ByRef entityPropertyInfo As PropertyInfo, ByRef locTbl As FieldBuilder, ByRef baseFormType As Type) Implements IEntityFormFieldLoader.AddFieldToEntityForm
        Dim entityType As Type = entityPropertyInfo.DeclaringType
        Dim getEntity As MethodInfo = baseFormType.GetProperty("Entity").GetGetMethod()
        ' The value type the field hands over and takes (IEnumFieldItem for the enum field).
        Dim setValueMethod As MethodInfo = GetType(TField).GetMethod("SetEntityFieldValue")
        Dim valueType As Type = setValueMethod.GetParameters()(0).ParameterType

        _LocalField = tb.DefineField(String.Format("field{0}", entityPropertyInfo.Name), GetType(TField), FieldAttributes.Private)

        ' this.Entity.Property = value
        _ChangedMethod = tb.DefineMethod(String.Format("field{0}_Changed", entityPropertyInfo.Name), MethodAttributes.Private Or MethodAttributes.HideBySig, Nothing, New Type() {valueType})
        Dim changedIL As ILGenerator = _ChangedMethod.GetILGenerator()
        changedIL.Emit(OpCodes.Ldarg_0)
        changedIL.Emit(OpCodes.Call, getEntity)
        changedIL.Emit(OpCodes.Castclass, entityType)
        changedIL.Emit(OpCodes.Ldarg_1)
        ' The enum field hands over an IEnumFieldItem, the property takes an EnumFieldItem.
        If Not entityPropertyInfo.PropertyType.IsAssignableFrom(valueType) Then
            changedIL.Emit(OpCodes.Castclass, entityPropertyInfo.PropertyType)
        End If
        changedIL.Emit(OpCodes.Callvirt, entityPropertyInfo.GetSetMethod())
        changedIL.Emit(OpCodes.Ret)

        AppendNewFieldStatement(ctor0IL, entityPropertyInfo, locTbl)

        ' LoadControls: this.field.SetEntityFieldValue(this.Entity.Property)
        loadControlMethodIL.Emit(OpCodes.Ldarg_0)
        loadControlMethodIL.Emit(OpCodes.Ldfld, LocalField)
        loadControlMethodIL.Emit(OpCodes.Ldarg_0)
        loadControlMethodIL.Emit(OpCodes.Call, getEntity)
        loadControlMethodIL.Emit(OpCodes.Castclass, entityType)
        loadControlMethodIL.Emit(OpCodes.Callvirt, entityPropertyInfo.GetGetMethod())
        loadControlMethodIL.Emit(OpCodes.Callvirt, setValueMethod)
    End Sub

    ''' <summary>
    ''' The constructor of the type marked with InfoConstructorAttribute.
    ''' </summary>
    Protected Function GetInfoConstructor(t As Type) As ConstructorInfo
        Return t.GetConstructors().First(Function(c) c.GetCustomAttribute(Of InfoConstructorAttribute)() IsNot Nothing)
    End Function

End Class
End Namespace
