Option Explicit On
Option Infer Off

Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace FieldDefinition
''' <summary>
''' Common editable part of every custom field type: id, name, order, category, column width, list
''' header text and database column. The loading constructor copies these from the domain field and
''' resolves its category to the category editor through the shared dictionary. Subclasses add their
''' own values, set the localized type name, and override IsSystem and Validate. The editor itself
''' serves as the domain field, so conversion returns this same object.
''' </summary>
Public MustInherit Class BaseFieldDefinitionEditor
  Inherits DirtyBase
  Implements IBaseFieldDefinitionEditor

#Region " New / Init "

  Public Sub New(ByVal ref As IBaseFieldDefinition, ByVal catDict As FieldCategoryDefinitionEditorDict)
    _id = ref.id
    _name = ref.name
    _order = ref.order
    ' The category must already have an editor in the dictionary: a missing one raises
    ' KeyNotFoundException, and a Nothing category raises ArgumentNullException.
    _category = catDict(ref.category)
    _defaultColumnWidth = ref.DefaultColumnWidth
    _entityListHeaderText = ref.EntityListHeaderText
    _databaseColumn = ref.DatabaseColumn
  End Sub


  Public Sub New()
  End Sub

#End Region


#Region " IFieldDefinitionEditor Members "
  <EditorOrder(1), ReadonlyDynamicEditor("BaseFieldDefinitionEditor", "Id")> _
  Public Property Id() As Integer Implements IBaseFieldDefinition.id
    Get
      Return _id
    End Get
    Set(ByVal Value As Integer)
      _id = Value
      MarkDirty()
      OnPropertyChanged("Id")
    End Set
  End Property

  ''' <summary>
  ''' Shows the localized type name that each subclass sets in its constructor; it stays Nothing if
  ''' a subclass never sets it.
  ''' </summary>
  <EditorOrder(15)> _
   <ReadonlyDynamicEditor("BaseFieldDefinitionEditor", "FieldType")> _
  Public ReadOnly Property FieldType() As String
    Get
      Return fieldNameLocalized
    End Get
  End Property

  <EditorOrder(2), TextboxDynamicEditor("BaseFieldDefinitionEditor", "Name", 255, False, 0)> _
  Public Property Name() As String Implements IBaseFieldDefinition.name
    Get
      Return _name
    End Get
    Set(ByVal Value As String)
      _name = Value
      MarkDirty()
      OnPropertyChanged("Name")
    End Set
  End Property

  <EditorOrder(3), ReadonlyDynamicEditor("BaseFieldDefinitionEditor", "DatabaseColumn")> _
  Public Property DatabaseColumn() As String Implements IBaseFieldDefinition.DatabaseColumn
    Get
      Return _databaseColumn
    End Get
    Set(ByVal Value As String)
      _databaseColumn = Value
      MarkDirty()
      OnPropertyChanged("DatabaseColumn")
    End Set
  End Property

  <EditorOrder(4), TextboxDynamicEditor("BaseFieldDefinitionEditor", "EntityListHeaderText", 255, False, 0)> _
  Public Property EntityListHeaderText() As String Implements IBaseFieldDefinition.EntityListHeaderText
    Get
      Return _entityListHeaderText
    End Get
    Set(ByVal Value As String)
      _entityListHeaderText = Value
      MarkDirty()
      OnPropertyChanged("EntityListHeaderText")
    End Set
  End Property

  <EditorOrder(5), ColumnWidthDynamicEditor("BaseFieldDefinitionEditor", "DefaultColumnWidth", 0, 2000)> _
  Public Property DefaultColumnWidth() As Integer Implements IBaseFieldDefinition.DefaultColumnWidth
    Get
      Return _defaultColumnWidth
    End Get
    Set(ByVal Value As Integer)
      _defaultColumnWidth = Value
      MarkDirty()
      OnPropertyChanged("DefaultColumnWidth")
    End Set
  End Property

  ''' <summary>
  ''' Shares its backing field with Category but raises the change notice under the name Category,
  ''' so bindings on the read-only domain view refresh too.
  ''' </summary>
  Public Property CategoryMutable() As IFieldCategoryDefinitionEditor Implements IBaseFieldDefinitionEditor.CategoryMutable
    Get
      Return _category
    End Get
    Set(ByVal Value As IFieldCategoryDefinitionEditor)
      _category = Value
      MarkDirty()
      OnPropertyChanged("Category")
    End Set
  End Property

  Public ReadOnly Property Category() As IFieldCategoryDefinition Implements IBaseFieldDefinition.Category
    Get
      Return _category
    End Get
  End Property
  Public Property Order() As Integer Implements IBaseFieldDefinition.order
    Get
      Return _order
    End Get
    Set(ByVal Value As Integer)
      _order = Value
      MarkDirty()
      OnPropertyChanged("Order")
    End Set
  End Property
  ''' <summary>
  ''' Always False for these editable field types.
  ''' </summary>
  Public ReadOnly Property IsFormula() As Boolean Implements IBaseFieldDefinition.IsFormula
    Get
      Return False
    End Get
  End Property
  Public MustOverride ReadOnly Property IsSystem() As Boolean Implements IBaseFieldDefinition.IsSystem

  ''' <summary>
  ''' Does nothing here; each field type overrides it to run its own domain rules.
  ''' </summary>
  Public Overridable Sub Validate(ByVal validationResult As ValidationResult) Implements IBaseFieldDefinitionEditor.Validate
  End Sub

  Public Function ToBaseFieldDefinition() As IBaseFieldDefinition Implements IBaseFieldDefinitionEditor.ToBaseFieldDefinition
    Return Me
  End Function

#End Region

#Region " Backing Fields "
  Private _id As Integer
  Private _name As String
  Private _order As Integer
  Private _category As IFieldCategoryDefinitionEditor

  ''' <summary>
  ''' New fields start 150 wide; loading overwrites this with the stored width.
  ''' </summary>
  Private _defaultColumnWidth As Integer = 150
  Private _entityListHeaderText As String
  Private _databaseColumn As String

  Protected fieldNameLocalized As String
#End Region

End Class
End Namespace
