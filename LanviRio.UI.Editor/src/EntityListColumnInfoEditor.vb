Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Common

''' <summary>
''' Editable single list column made of an id, a field and a width. Each setter marks the column
''' dirty and raises a change notice named after its property.
''' </summary>
Public Class EntityListColumnInfoEditor
	Inherits DirtyBase
	Implements IEntityListColumnInfoData

	Public Sub New(ref As EntityListColumnInfo, fieldDict As FieldDefinitionEditorDict)
		MyBase.New
        Me._id = ref.Id
        ' The domain field is looked up in fieldDict, so the column points at the shared field
        ' editor object and not at the domain field.
        Me._field = fieldDict(ref.Field)
        Me._width = ref.Width
        Me.MarkClean()
	End Sub
    ''' <summary>
    ''' A new column has Id 0, no field and a width of 200, and starts clean.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._width = 200
        Me.MarkClean()
    End Sub

	Private _id As Integer
	<EditorOrder(5), ReadonlyDynamicEditor("EntityListColumnInfoEditor", "Id")> _
 Public Property Id As Integer Implements IEntityListColumnInfoData.Id
		Get
			Return Me._id
		End Get
		Set(value As Integer)
			Me._id = value
			Me.MarkDirty()
			MyBase.OnPropertyChanged("Id")
		End Set
	End Property

	Private _field As IBaseFieldDefinition
	<EditorOrder(10), BaseFieldDynamicEditor("EntityListColumnInfoEditor", "Field", Nothing)> _
	Public Property Field As IBaseFieldDefinition Implements IEntityListColumnInfoData.Field
		Get
			Return Me._field
		End Get
		Set(value As IBaseFieldDefinition)
			Me._field = value
			Me.MarkDirty()
			MyBase.OnPropertyChanged("Field")
		End Set
	End Property

	Private _width As Integer
	<EditorOrder(20), ColumnWidthDynamicEditor("EntityListColumnInfoEditor", "Width", 0, 2000)> _
	Public Property Width As Integer Implements IEntityListColumnInfoData.Width
		Get
			Return Me._width
		End Get
		Set(value As Integer)
			Me._width = value
			Me.MarkDirty()
			MyBase.OnPropertyChanged("Width")
		End Set
	End Property

	''' <summary>
	''' Gives the chosen field's name, or an empty string while no field is set.
	''' </summary>
	Public Overrides Function ToString() As String
		If Me.Field Is Nothing Then
			Return String.Empty
		Else
			Return Me.Field.Name
		End If
	End Function
End Class
