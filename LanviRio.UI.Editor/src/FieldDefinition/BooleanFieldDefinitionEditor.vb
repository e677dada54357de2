Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
''' <summary>
''' Editable yes/no field with a default value. Loading copies the shared values through the base
''' class plus the default, and both constructors set the localized type name. Validation defers to
''' the domain yes/no rules.
''' </summary>
<NewFieldOrder(GetType(BooleanFieldDefinitionEditor), 50)> _
Public Class BooleanFieldDefinitionEditor
  Inherits BaseFieldDefinitionEditor
  Implements IBooleanFieldDefinition

  Public Sub New(ByVal ref As IBooleanFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
    MyBase.New(ref, catDict)
    _defaultValue = ref.DefaultValue
    fieldNameLocalized = My.Resources.FieldNameResource.BooleanFieldDefinitionEditor_name
  End Sub

  ''' <summary>
  ''' A new field's default value is False.
  ''' </summary>
  Public Sub New()
    fieldNameLocalized = My.Resources.FieldNameResource.BooleanFieldDefinitionEditor_name
  End Sub


  <EditorOrder(10), BooleanDynamicEditor("BooleanFieldDefinitionEditor", "DefaultValue")> _
  Public Property DefaultValue() As Boolean Implements IBooleanFieldDefinition.DefaultValue
    Get
      Return _defaultValue
    End Get
    Set(ByVal Value As Boolean)
      _defaultValue = Value
      MarkDirty()
      OnPropertyChanged("DefaultValue")
    End Set
  End Property

  ''' <summary>
  ''' Always False, since the backing field is never assigned after its initializer.
  ''' </summary>
  Public Overrides ReadOnly Property IsSystem() As Boolean
    Get
      Return _IsSystem
    End Get
  End Property

  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    BooleanFieldDefinition.Validate(Me, validationResult)
  End Sub

#Region " private members "
  Private _defaultValue As Boolean
  Private _IsSystem As Boolean = False
#End Region
End Class
End Namespace
