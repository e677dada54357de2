Option Explicit On 
Option Infer Off 
Option Strict On

Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
''' <summary>
''' Editable age field, counted from a source field and optionally up to an end field. Loading
''' copies the common values through the base class and replaces both domain references with their
''' editors from the field dictionary, so the age field points at the editors being changed. Both
''' constructors set the localized type name shown as FieldType.
''' </summary>
<NewFieldOrder(GetType(AgeFieldDefinitionEditor), 90)> _
Public Class AgeFieldDefinitionEditor
  Inherits BaseFieldDefinitionEditor
  Implements IAgeFieldDefinition

#Region " New / Init "
  Public Sub New(ByVal ref As IAgeFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict, ByVal fieldDict As FieldDefinitionEditorDict)
    MyBase.New(ref, catDict)
    ' The source field's editor must already be in the dictionary and must implement
    ' IAgeFieldSource, or this line throws.
    _ageSourceFieldDefinition = CType(fieldDict(ref.AgeSourceFieldDefinition), IAgeFieldSource)
    ' The end field is optional; when it is absent the reference stays Nothing.
    If Not ref.AgeEndFieldDefinition Is Nothing Then
      _ageEndFieldDefinition = CType(fieldDict(ref.AgeEndFieldDefinition), IAgeFieldSource)
    End If
    fieldNameLocalized = My.Resources.FieldNameResource.AgeFieldDefinitionEditor_name
  End Sub
  Public Sub New()
    fieldNameLocalized = My.Resources.FieldNameResource.AgeFieldDefinitionEditor_name
  End Sub
#End Region


#Region " IAgeFieldDefinition Members "

  <EditorOrder(10), BaseFieldDynamicEditor("AgeFieldDefinitionEditor", "AgeSourceFieldDefinition", New Type() {GetType(IAgeFieldSource)})> _
  Public Property AgeSourceFieldDefinition() As IAgeFieldSource Implements IAgeFieldDefinition.AgeSourceFieldDefinition
    Get
      Return _ageSourceFieldDefinition
    End Get
    Set(ByVal Value As IAgeFieldSource)
      _ageSourceFieldDefinition = Value
      MarkDirty()
      OnPropertyChanged("AgeSourceFieldDefinition")
    End Set
  End Property
  Public ReadOnly Property AgeSourceFieldId() As Integer Implements IAgeFieldDefinition.AgeSourceFieldId
    Get
      Return _ageSourceFieldDefinition.Id
    End Get
  End Property
  <EditorOrder(20), BaseFieldDynamicEditor("AgeFieldDefinitionEditor", "AgeEndFieldDefinition", New Type() {GetType(IAgeFieldSource)})> _
  Public Property AgeEndFieldDefinition() As IAgeFieldSource Implements IAgeFieldDefinition.AgeEndFieldDefinition
    Get
      Return _ageEndFieldDefinition
    End Get
    Set(ByVal Value As IAgeFieldSource)
      _ageEndFieldDefinition = Value
      MarkDirty()
      OnPropertyChanged("AgeEndFieldDefinition")
    End Set
  End Property
  ''' <summary>
  ''' Reads the id straight from the end field, so an end field must be set first.
  ''' </summary>
  Public ReadOnly Property AgeEndFieldId() As Integer Implements IAgeFieldDefinition.AgeEndFieldId
    Get
      Return _ageEndFieldDefinition.Id
    End Get
  End Property
  ''' <summary>
  ''' Always False, as the backing field keeps its initial value.
  ''' </summary>
  Public Overrides ReadOnly Property IsSystem() As Boolean
    Get
      Return _IsSystem
    End Get
  End Property
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    AgeFieldDefinition.Validate(Me, validationResult)
  End Sub
#End Region

#Region " Backing Fields : "
  Private _ageSourceFieldDefinition As IAgeFieldSource
  Private _ageEndFieldDefinition As IAgeFieldSource
  Private _IsSystem As Boolean = False
#End Region
End Class
End Namespace
