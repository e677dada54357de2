Imports System.Drawing
Imports LanviRio.Domain.FieldAttribute

Namespace FieldLoader

  ''' <summary>
  ''' Maps a string field definition to a String property whose attribute carries a maximum length.
  ''' </summary>
  Public Class StringFieldLoader : Inherits BaseFieldLoader
    Public Sub New(field As Domain.FieldDefinition.StringFieldDefinition)
      MyBase.New(field)
      ' Keeps the definition with its specific type so Field exposes DefaultText and MaxLenght
      ' without a cast, while the base class receives the same object.
      _Field = field
    End Sub

#Region "Properties"
    Private _Field As Domain.FieldDefinition.StringFieldDefinition

    Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.StringFieldDefinition
      Get
        Return _Field
      End Get
    End Property
#End Region

    ''' <summary>
    ''' Adds the field, its initializer, its property and its attribute to the type under
    ''' construction. The initializer is appended to the shared parameterless constructor body, so
    ''' defaults run in the order the loaders are called.
    ''' </summary>
    Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
      ' Create backing FIELD
      Dim fld As System.Reflection.Emit.FieldBuilder = Me.AddLocalBackingField(Of String)(tb, Me.Field.Name)

      ' default value
      If (Not String.IsNullOrWhiteSpace(Me.Field.DefaultText)) Then
        ' Ldarg_0 pushes the instance being constructed and Ldstr pushes the literal, the order
        ' Stfld needs. Null, empty or whitespace-only defaults emit nothing, so the field keeps
        ' the Nothing that a new object starts with.
        ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
        ctor0IL.Emit(Reflection.Emit.OpCodes.Ldstr, Me.Field.DefaultText)
        ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fld)
      End If

      ' Create the PROPERTY
      Dim prop = Me.AddProperty(Of String)(tb, fld, Me.Field.Name)

      ' add field attribute attribute
      Dim vals = New Object() {
        Me.Field.Id,
        Me.Field.Name,
        Me.Field.IsFormula,
        Me.Field.DatabaseColumn,
        manifest.EntityDefinition.Categories.IndexOf(Me.Field.Category),
        Me.Field.Order,
        Me.Field.MaxLenght
          }
      Dim ah = New Common.Helpers.AttributeHelper
      ' The attribute values go in as one array in a fixed order: id, name, formula flag, column,
      ' the category's position in the manifest's category list, order, and maximum length.
      prop.SetCustomAttribute(ah.NewAttribute(Of StringFieldAttribute)(vals))

      ' The caller gets the property builder back after the attribute has been attached.
      Return prop
    End Function

  End Class


  ''' <summary>
  ''' Works like the string loader, except that the attribute also receives EditorHeight as an
  ''' eighth value.
  ''' </summary>
  Public Class TextFieldLoader : Inherits BaseFieldLoader
    Public Sub New(field As Domain.FieldDefinition.TextFieldDefinition)
      MyBase.New(field)
      _Field = field
    End Sub

#Region "Properties"
    Private _Field As Domain.FieldDefinition.TextFieldDefinition

    Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.TextFieldDefinition
      Get
        Return _Field
      End Get
    End Property
#End Region

    Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
      ' Create backing FIELD
      Dim fld As System.Reflection.Emit.FieldBuilder = Me.AddLocalBackingField(Of String)(tb, Me.Field.Name)

      ' default value
      If (Not String.IsNullOrWhiteSpace(Me.Field.DefaultText)) Then
        ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
        ctor0IL.Emit(Reflection.Emit.OpCodes.Ldstr, Me.Field.DefaultText)
        ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fld)
      End If

      ' Create the PROPERTY
      Dim prop = Me.AddProperty(Of String)(tb, fld, Me.Field.Name)

      ' add field attribute attribute
      Dim vals = New Object() {
        Me.Field.Id,
        Me.Field.Name,
        Me.Field.IsFormula,
        Me.Field.DatabaseColumn,
        manifest.EntityDefinition.Categories.IndexOf(Me.Field.Category),
        Me.Field.Order,
        Me.Field.MaxLenght,
        Me.Field.EditorHeight
          }
      Dim ah = New Common.Helpers.AttributeHelper
      prop.SetCustomAttribute(ah.NewAttribute(Of TextFieldAttribute)(vals))

      Return prop
    End Function

  End Class


  ''' <summary>
  ''' Maps a time field definition to a TimeOnly property, and its attribute gets six values with no
  ''' length.
  ''' </summary>
  Public Class TimeFieldLoader : Inherits BaseFieldLoader
    Public Sub New(field As Domain.FieldDefinition.TimeFieldDefinition)
      MyBase.New(field)
      _Field = field
    End Sub

#Region "Properties"
    Private _Field As Domain.FieldDefinition.TimeFieldDefinition

    Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.TimeFieldDefinition
      Get
        Return _Field
      End Get
    End Property
#End Region

    Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
      ' Create backing FIELD
      Dim fld As System.Reflection.Emit.FieldBuilder = Me.AddLocalBackingField(Of TimeOnly)(tb, Me.Field.Name)

      ' default value
      ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
      ' Unlike text fields, a default is always written. The tick count is loaded as a 64-bit
      ' literal, and TimeOnly's Long constructor rebuilds the time from it: 08:30 is 8.5 ×
      ' 36,000,000,000 = 306,000,000,000 ticks.
      ctor0IL.Emit(System.Reflection.Emit.OpCodes.Ldc_I8, Me.Field.DefaultValue.Ticks)
      ' Newobj on a value type pushes the finished TimeOnly, and Stfld then stores it in the
      ' field.
      ctor0IL.Emit(System.Reflection.Emit.OpCodes.Newobj, GetType(TimeOnly).GetConstructor(New Type() {GetType(Long)}))
      ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fld)

      ' Create the PROPERTY
      Dim prop = Me.AddProperty(Of TimeOnly)(tb, fld, Me.Field.Name)

      ' add field attribute attribute
      Dim vals = New Object() {
        Me.Field.Id,
        Me.Field.Name,
        Me.Field.IsFormula,
        Me.Field.DatabaseColumn,
        manifest.EntityDefinition.Categories.IndexOf(Me.Field.Category),
        Me.Field.Order
          }
      Dim ah = New Common.Helpers.AttributeHelper
      prop.SetCustomAttribute(ah.NewAttribute(Of TimeFieldAttribute)(vals))

      Return prop
    End Function

  End Class

End Namespace
