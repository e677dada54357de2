Imports System.Collections.ObjectModel
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.EntityDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.EntityAction
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Summary
Imports LanviRio.UI.Editor.Attributes

Namespace EntityDefinition
''' <summary>
''' Used when editing this entity.
''' </summary>
Public Class EntityDefinitionEditor
	Inherits DirtyBase
	Implements IEntityDefinitionData

#Region "Constructor"
	''' <summary>
	''' Initializes a new instance of the <see cref="EntityDefinitionEditor" /> class.
	''' </summary>
	''' <param name="ref">The ref.</param>
	Sub New(ref As IEntityDefinitionData, ByVal enumDict As EnumFieldListEditorDict)
		' Fills the backing fields directly rather than through the setters, so copying the
		' scalars raises no MarkDirty or PropertyChanged.
		_Name = ref.Name
		_NamePlural = ref.NamePlural
		_DatabaseTable = ref.DatabaseTable

		'Lag kopier av alle kategorierne. (immutable -> mutable)
		Dim categoriesMutableDict As New FieldCategoryDefinitionEditorDict
		' Categories are copied first because the field and summary copies below need
		' categoriesMutableDict to map each source category to its editor.
		For Each itemRef As IFieldCategoryDefinition In ref.Categories
			Dim item As New FieldCategoryDefinitionEditor(itemRef)
			Me.CategoriesMutable.Add(item)
			categoriesMutableDict.Add(itemRef, item)
		Next

		'Lag kopier av alle feltene. (immutable -> mutable)
		Dim fieldsMutableDict As New FieldDefinitionEditorDict
		Dim fieldList = ref.Fields.ToList
		' Fields are converted in the comparer's declare order, and fieldsMutableDict is filled as
		' the loop goes, so the factory gets a map that holds only the fields already converted.
		fieldList.Sort(New FieldDefinitionDeclareOrderComparer())
		For Each fieldRef As IBaseFieldDefinition In fieldList
			Dim field = MutableFieldDefinitonFactory.SwitchGetMutable(fieldRef.GetType, fieldRef, categoriesMutableDict, fieldsMutableDict, enumDict)
			Me.FieldsMutable.Add(field)
			fieldsMutableDict.Add(fieldRef, field)
		Next
		' Maps the source's display field to its editor copy, so the property points into
		' FieldsMutable and not at the immutable source.
		_DisplayNameField = fieldsMutableDict(ref.DisplayNameField)

		'Lag kopier av alle handlingene. (immutable -> mutable)
		For Each actionsRef As IEntityActionDefinition In ref.Actions
			' Actions, summary controls and default columns are built after the fields because
			' each needs fieldsMutableDict to map source fields to their editor copies.
			Dim x = New EntityActionDefinitionEditor(actionsRef, fieldsMutableDict)
			Me.ActionsMutable.Add(x)
		Next

		'Sett inn alle summary kontrollerene.
		For Each xRef As ISummaryControl In ref.SummaryControls
			Dim x = New SummaryControlEditor(xRef, categoriesMutableDict, fieldsMutableDict)
			Me.SummaryControlsMutable.Add(x)
		Next

		'Sett inn default kolonneoppsett.
		_DefaultColumnsEntityTableMutable = New EntityListColumnCollectionEditor(ref.DefaultColumnsEntityTable, fieldsMutableDict)

		' Called last, once every child copy exists, so the new copy starts with no unsaved
		' changes on itself, its collections or its columns.
		Me.MarkClean()
	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="EntityDefinitionEditor" /> class.
	''' </summary>
	Public Sub New()
		' Starts a new definition with localized default names, a fixed table name, empty
		' collections and no display field; unlike the copying constructor it does not call
		' MarkClean.
		_Name = My.Resources.LangResource.Entity
		_NamePlural = My.Resources.LangResource.Entities
		_DatabaseTable = "tbl_entities"
		_DefaultColumnsEntityTableMutable = New EntityListColumnCollectionEditor()
	End Sub
#End Region

#Region "Properties"

   <EditorOrder(10), TextboxDynamicEditor("EntityDefinitionEditor", "Name", 255, False, 0)>
   Public Property Name As String Implements IEntityDefinitionData.Name
      Get
         Return _Name
      End Get
      Set(value As String)
         _Name = value
         Me.MarkDirty()
         OnPropertyChanged(NameOf(Name))
      End Set
   End Property
   Private _Name As String

   <EditorOrder(20), TextboxDynamicEditor("EntityDefinitionEditor", "NamePlural", 255, False, 0)>
   Public Property NamePlural As String Implements IEntityDefinitionData.NamePlural
      Get
         Return _NamePlural
      End Get
      Set(value As String)
         _NamePlural = value
         Me.MarkDirty()
         OnPropertyChanged(NameOf(NamePlural))
      End Set
   End Property
   Private _NamePlural As String

   <EditorOrder(30), TextboxDynamicEditor("EntityDefinitionEditor", "DatabaseTable", 255, False, 0)>
   Public Property DatabaseTable As String Implements IEntityDefinitionData.DatabaseTable
      Get
         Return _DatabaseTable
      End Get
      Set(value As String)
         _DatabaseTable = value
         Me.MarkDirty()
         OnPropertyChanged(NameOf(DatabaseTable))
      End Set
   End Property
   Private _DatabaseTable As String

	''' <summary>
	''' Feltet som brukes for navn i listen og kombobokser.
	''' </summary>
	<EditorOrder(40), BaseFieldDynamicEditor("EntityDefinitionEditor", "DisplayNameField", Nothing)>
	Public Property DisplayNameField As IBaseFieldDefinition Implements IEntityDefinitionData.DisplayNameField
		Get
			Return _DisplayNameField
		End Get
		Set(value As IBaseFieldDefinition)
			' Any field can be set, including one not in FieldsMutable; the value is only stored.
			_DisplayNameField = value
			Me.MarkDirty()
			OnPropertyChanged(NameOf(DisplayNameField))
		End Set
	End Property
	Private _DisplayNameField As IBaseFieldDefinition

   Public ReadOnly Property DisplayNameFieldId As Integer Implements IEntityDefinitionData.DisplayNameFieldId
      Get
         If Me.DisplayNameField Is Nothing Then
            ' Nothing in an Integer function gives 0, so a missing display field and a field whose
            ' Id is 0 read the same.
            Return Nothing
         End If

         Return Me.DisplayNameField.Id
		End Get
	End Property

	''' <summary>
	''' The categories. (Mutable)
	''' </summary>
	Public ReadOnly Property CategoriesMutable As EntityCollection(Of IFieldCategoryDefinitionEditor)
		Get
			Return _CategoriesMutable
		End Get
	End Property
	Private WithEvents _CategoriesMutable As New EntityCollection(Of IFieldCategoryDefinitionEditor)

	''' <summary>
	''' The categories. (Immutable)
	''' </summary>
   Public ReadOnly Property Categories As ReadOnlyCollection(Of IFieldCategoryDefinition) Implements LanviRio.Domain.EntityDefinition.IEntityDefinitionData.Categories
      Get
			' Builds a new list on each read by converting every category editor in collection
			' order, so the result is a snapshot and later edits do not show in it; Fields,
			' Actions and SummaryControls work the same way.
			Return Me.CategoriesMutable.Select(Function(x) x.ToFieldCategoryDefinition).ToList.AsReadOnly
		End Get
	End Property

	''' <summary>
	''' The fields in this entity. (Mutable)
	''' </summary>
	Public ReadOnly Property FieldsMutable As EntityCollection(Of IBaseFieldDefinitionEditor)
		Get
			Return _FieldsMutable
		End Get
	End Property
	Private WithEvents _FieldsMutable As New EntityCollection(Of IBaseFieldDefinitionEditor)

	''' <summary>
	''' The fields in this entity. (Immutable)
	''' </summary>
   Public ReadOnly Property Fields As ReadOnlyCollection(Of IBaseFieldDefinition) Implements LanviRio.Domain.EntityDefinition.IEntityDefinitionData.Fields
      Get
			Return Me.FieldsMutable.Select(Function(x) x.ToBaseFieldDefinition).ToList.AsReadOnly
		End Get
	End Property

	''' <summary>
	''' The actions (like delete) for this entity. (Mutable
	''' </summary>
	Public ReadOnly Property ActionsMutable As EntityCollection(Of IEntityActionDefinitionEditor)
		Get
			Return _ActionsMutable
		End Get
	End Property
	Private WithEvents _ActionsMutable As New EntityCollection(Of IEntityActionDefinitionEditor)

	''' <summary>
	''' The actions (like delete) for this entity. (Immutable)
	''' </summary>
   Public ReadOnly Property Actions As ReadOnlyCollection(Of IEntityActionDefinition) Implements LanviRio.Domain.EntityDefinition.IEntityDefinitionData.Actions
      Get
			Return Me.ActionsMutable.Select(Function(x) x.ToEntityActionDefinition).ToList.AsReadOnly
		End Get
	End Property

	''' <summary>
	''' Summary controls (used to edit several databases fields in one). (Mutable)
	''' </summary>
	Public ReadOnly Property SummaryControlsMutable As EntityCollection(Of ISummaryControlEditor)
		Get
			Return _SummaryControlsMutable
		End Get
	End Property
	Private WithEvents _SummaryControlsMutable As New EntityCollection(Of ISummaryControlEditor)

	''' <summary>
	''' Summary controls (used to edit several databases fields in one). (Immutable)
	''' </summary>
	Public ReadOnly Property SummaryControls As ReadOnlyCollection(Of ISummaryControl) Implements LanviRio.Domain.EntityDefinition.IEntityDefinitionData.SummaryControls
		Get
			Return Me.SummaryControlsMutable.Select(Function(x) x.ToSummaryTabControl).ToList.AsReadOnly
		End Get
	End Property

	''' <summary>
	''' Defalt entietylist columns (mutable).
	''' </summary>
	Public ReadOnly Property DefaultColumnsEntityTableMutable As EntityListColumnCollectionEditor
		Get
			Return _DefaultColumnsEntityTableMutable
		End Get
	End Property
	Private WithEvents _DefaultColumnsEntityTableMutable As EntityListColumnCollectionEditor

	''' <summary>
	''' Defalt entietylist columns (immutable).
	''' </summary>
	Public ReadOnly Property DefaultColumnsEntityTable As IEntityListColumnCollectionStaticData Implements IEntityDefinitionData.DefaultColumnsEntityTable
		Get
			' Unlike the other immutable views, this returns the mutable column editor itself,
			' typed as the read-only interface, so no copy is made.
			Return Me.DefaultColumnsEntityTableMutable
		End Get
	End Property

#End Region

#Region "Methods"
	Public Sub Validate(validationresult As Common.ValidationResult) Implements IEntityDefinitionData.Validate
		' Checks entity-level rules first, then each converted category, field, action and summary
		' control, and the default columns last; every check writes into the same validation
		' result.
		LanviRio.Domain.EntityDefinition.EntityDefinition.Validate(Me, validationresult)

		'Valider alle kategoriene.
		For Each item In Me.Categories
			item.Validate(validationresult)
		Next

		'Valider alle feltene.
		For Each item In Me.Fields
			item.Validate(validationresult)
		Next

		'Valider alle handligene.
		For Each item In Me.Actions
			item.Validate(validationresult)
		Next

		'Valider alle summary kolonnene.
		For Each item In Me.SummaryControls
			item.Validate(validationresult)
		Next

      Me.DefaultColumnsEntityTableMutable.Validate(validationresult)
   End Sub

	''' <summary>
	''' Gets the sorted field list for this definition, sorted as categories and fields order property indicates.
	''' </summary>
	''' <returns></returns>
   Public Function GetSortedFieldList() As IEnumerable(Of IBaseFieldDefinition)
      Dim lstResult = New List(Of IBaseFieldDefinition)

      ' Categories are taken in ascending Order, and within each category the fields in ascending
      ' Order, matched by reference with Is; a field whose Category is none of these categories is
      ' left out. Example: categories A (Order 2) and B (Order 1), fields f1 (B, 2), f2 (A, 1), f3
      ' (B, 1) give f3, f1, f2.
      For Each category In Me.Categories.OrderBy(Function(x) x.Order)
         ' Each pass reads Me.Fields again, so the field conversion runs once per category.
         Dim q = Me.Fields _
             .Where(Function(x) x.Category Is category) _
             .OrderBy(Function(x) x.Order)

         For Each field In q
            lstResult.Add(field)
         Next
      Next

      Return lstResult
   End Function
#End Region

#Region "Persistence"
   Public Overrides Sub MarkDirty()
      ' Adds nothing to the base behaviour; a child's change reaches it through Children_Changed.
      MyBase.MarkDirty()
   End Sub

	''' <summary>
	''' Adding or removing a category, field, action or summary control, or a change in one of
	''' them or in the default columns, marks the definition dirty.
	''' </summary>
	Private Sub Children_Changed(sender As Object, e As EventArgs) Handles _CategoriesMutable.CollectionChanged, _CategoriesMutable.ItemMarkedDirty, _FieldsMutable.CollectionChanged, _FieldsMutable.ItemMarkedDirty, _ActionsMutable.CollectionChanged, _ActionsMutable.ItemMarkedDirty, _SummaryControlsMutable.CollectionChanged, _SummaryControlsMutable.ItemMarkedDirty, _DefaultColumnsEntityTableMutable.MarkedDirty
		Me.MarkDirty()
	End Sub

   Public Overrides Sub MarkClean()
      MyBase.MarkClean()

      ' Clearing the flag reaches down the tree: the default columns, then the categories, fields,
      ' actions and summary controls, each collection cleaned with True.
      Me._DefaultColumnsEntityTableMutable.MarkClean()

      'Clean categories
      Me._CategoriesMutable.MarkClean(True)

      'Clean fields
      Me._FieldsMutable.MarkClean(True)

      'Clean actions
      Me._ActionsMutable.MarkClean(True)

      'Clean summary
      Me._SummaryControlsMutable.MarkClean(True)
   End Sub
#End Region
End Class
End Namespace
