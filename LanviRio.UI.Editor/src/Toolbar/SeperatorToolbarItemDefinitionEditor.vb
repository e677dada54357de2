Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Domain.Dirty

Namespace Toolbar
''' <summary>
''' Carries the lowest order value, 10. It derives from DirtyBase directly and implements the editor
''' interface itself. As a result, it holds its own copies of the id, name, tooltip and order
''' fields.
''' </summary>
<NewToolbarItemOrder(10)>
Public Class SeperatorToolbarItemDefinitionEditor
	Inherits DirtyBase
	Implements ISeperatorToolbarItemDefinition
	Implements IBaseToolbarItemDefinitionEditor

	''' <summary>
	''' Accepts any IBaseToolbarItemDefinition and copies only its four shared values. The fields
	''' are written without going through the setters, and MarkClean leaves the copy reported as
	''' unchanged.
	''' </summary>
	Public Sub New(ByVal ref As IBaseToolbarItemDefinition)
		_id = ref.Id
		_customName = ref.CustomName
		_customToolTip = ref.CustomToolTip
		_order = ref.Order
		toolbarItemTypeNameLocalized = LangResource.Seperator
		MyBase.MarkClean()
	End Sub

	''' <summary>
	''' A new separator keeps default field values: Id and Order 0, and Nothing for the name and
	''' tooltip.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.Seperator
	End Sub

	''' <summary>
	''' Returned unchanged by both ToolbarItemTypeName and ToDisplayString.
	''' </summary>
	Protected toolbarItemTypeNameLocalized As String

	Protected _id As Integer
	''' <summary>
	''' A single property serves the Id of both interfaces, so a change through either one marks
	''' this item dirty.
	''' </summary>
	Public Property Id As Integer Implements IBaseToolbarItemDefinitionEditor.Id, IBaseToolbarItemDefinition.Id
		Get
			Return _id
		End Get
		Set(value As Integer)
			_id = value
			MarkDirty()
			OnPropertyChanged("Id")
		End Set
	End Property

	Public ReadOnly Property ToolbarItemTypeName As String Implements IBaseToolbarItemDefinitionEditor.ToolbarItemTypeName
		Get
			Return toolbarItemTypeNameLocalized
		End Get
	End Property

	Protected _customName As String
	''' <summary>
	''' The setter is Overridable. Like the others, it marks the item dirty and raises
	''' PropertyChanged even when the value is unchanged.
	''' </summary>
	Public Overridable Property CustomName As String Implements IBaseToolbarItemDefinition.CustomName
		Get
			Return _customName
		End Get
		Set(value As String)
			_customName = value
			MarkDirty()
			OnPropertyChanged("CustomName")
		End Set
	End Property

	Protected _customToolTip As String
	Public Overridable Property CustomToolTip As String Implements IBaseToolbarItemDefinition.CustomToolTip
		Get
			Return _customToolTip
		End Get
		Set(value As String)
			_customToolTip = value
			MarkDirty()
			OnPropertyChanged("CustomToolTip")
		End Set
	End Property

	Protected _order As Integer
	''' <summary>
	''' Order backs both interfaces' Order members. Each assignment marks the item dirty and
	''' notifies listeners.
	''' </summary>
	Public Property Order As Integer Implements IBaseToolbarItemDefinitionEditor.Order, IBaseToolbarItemDefinition.Order
		Get
			Return _order
		End Get
		Set(value As Integer)
			_order = value
			MarkDirty()
			OnPropertyChanged("Order")
		End Set
	End Property

	Public ReadOnly Property Icon As Bitmap Implements IBaseToolbarItemDefinitionEditor.Icon
		Get
			Return BitmapResource32x32.seperator
		End Get
	End Property

	''' <summary>
	''' Passes this item to SeperatorToolbarItemDefinition's shared rules.
	''' </summary>
	Public Sub Validate(validationresult As ValidationResult) Implements IBaseToolbarItemDefinition.Validate
		SeperatorToolbarItemDefinition.Validate(Me, validationresult)
	End Sub

	''' <summary>
	''' Returns only the caption, because the separator has no custom values of its own to show.
	''' </summary>
	Public Overridable Function ToDisplayString() As String Implements IBaseToolbarItemDefinitionEditor.ToDisplayString
		Return toolbarItemTypeNameLocalized
	End Function

End Class
End Namespace
