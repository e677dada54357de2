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
''' Editable anniversary field built on a date field. Loading copies the common values through the
''' base class and swaps the domain source field for its editor, which must be an
''' IDateFieldDefinition. Both constructors set the localized type name. Setters flag the editor
''' dirty and notify bindings, and validation defers to the domain anniversary rules.
''' </summary>
<NewFieldOrder(GetType(AnniversaryFieldDefinitionEditor), 97)> _
Public Class AnniversaryFieldDefinitionEditor
  Inherits BaseFieldDefinitionEditor
  Implements IAnniversaryFieldDefinition

#Region " New / Init "
  Public Sub New(ByVal ref As IAnniversaryFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict, ByVal fieldDict As FieldDefinitionEditorDict)
    MyBase.New(ref, catDict)
    ' Throws if the source field has no editor in the dictionary yet, so date field editors must
    ' be loaded first.
    _anniversarySourceFieldDefinition = CType(fieldDict(ref.AnniversarySourceFieldDefinition), IDateFieldDefinition)
    fieldNameLocalized = My.Resources.FieldNameResource.AnniversaryFieldDefinitionEditor_name
  End Sub
  Public Sub New()
    fieldNameLocalized = My.Resources.FieldNameResource.AnniversaryFieldDefinitionEditor_name
  End Sub
#End Region


#Region " IAnniversaryFieldDefinition Members "

  <EditorOrder(10), BaseFieldDynamicEditor("AnniversaryFieldDefinitionEditor", "AnniversarySourceFieldDefinition", New Type() {GetType(IDateFieldDefinition)})> _
  Public Property AnniversarySourceFieldDefinition() As IDateFieldDefinition Implements IAnniversaryFieldDefinition.AnniversarySourceFieldDefinition
    Get
      Return _anniversarySourceFieldDefinition
    End Get
    Set(ByVal Value As IDateFieldDefinition)
      _anniversarySourceFieldDefinition = Value
      MarkDirty()
      OnPropertyChanged("AnniversarySourceFieldDefinition")
    End Set
  End Property
  ''' <summary>
  ''' Reads the id from the current source editor, so it follows later changes to the source.
  ''' </summary>
  Public ReadOnly Property AnniversarySourceFieldId() As Integer Implements IAnniversaryFieldDefinition.AnniversarySourceFieldId
    Get
      Return _anniversarySourceFieldDefinition.Id
    End Get
  End Property
  ''' <summary>
  ''' Always False; the backing field is only initialized.
  ''' </summary>
  Public Overrides ReadOnly Property IsSystem() As Boolean
    Get
      Return _IsSystem
    End Get
  End Property
  Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
    AnniversaryFieldDefinition.Validate(Me, validationResult)
  End Sub
#End Region

#Region " Backing Fields : "
  Private _anniversarySourceFieldDefinition As IDateFieldDefinition
  Private _IsSystem As Boolean = False
#End Region
End Class
End Namespace
