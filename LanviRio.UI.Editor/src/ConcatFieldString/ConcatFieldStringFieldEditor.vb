Imports LanviRio.Domain
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Attributes

Namespace ConcatFieldString
''' <summary>
''' Editors for field in concat string
''' </summary>
Public Class ConcatFieldStringFieldEditor
	Inherits ConcatFieldStringEditor
	Implements IConcatFieldStringField

#Region "Conctructor"

	''' <summary>
	''' Builds the working copy from an existing field piece, copying the prefix and postfix and
	''' passing the source to the base constructor.
	''' </summary>
	Sub New(ByVal ref As LanviRio.Domain.ConcatFieldString.IConcatFieldStringField, ByVal fieldDict As FieldDefinitionEditorDict)
		MyBase.New(ref)

		' Looks up the source's field in fieldDict, so the copy points at the editor copy of that
		' field rather than at the source field; fieldDict must already hold an entry for it.
		_Field = fieldDict(ref.Field)
		_Postfix = ref.Postfix
		_Prefix = ref.Prefix
	End Sub

	''' <summary>
	''' Leaves field, prefix and postfix as Nothing until they are set.
	''' </summary>
	Public Sub New()
	End Sub

#End Region


#Region "Properties"

	''' <summary>
	''' The field to concenate.
	''' </summary>
	<EditorOrder(10), BaseFieldDynamicEditor("ConcatFieldStringFieldEditor", "Field", Nothing)>
	Public Property Field As IBaseFieldDefinition Implements IConcatFieldStringField.Field
		Get
			Return _Field
		End Get
		Set(value As IBaseFieldDefinition)
			' Every setter stores the value, then marks the object dirty, then raises
			' PropertyChanged, so listeners already see the unsaved state.
			_Field = value
			Me.MarkDirty()
			OnPropertyChanged(NameOf(Field))
		End Set
	End Property
	Private _Field As IBaseFieldDefinition

	<EditorOrder(20), TextboxDynamicEditor("ConcatFieldStringFieldEditor", "Prefix", 255, False, 0)>
	Public Property Prefix As String Implements IConcatFieldStringField.Prefix
		Get
			Return _Prefix
		End Get
		Set(value As String)
			_Prefix = value
			Me.MarkDirty()
			OnPropertyChanged(NameOf(Prefix))
		End Set
	End Property
	Private _Prefix As String

	<EditorOrder(30), TextboxDynamicEditor("ConcatFieldStringFieldEditor", "Postfix", 255, False, 0)>
	Public Property Postfix As String Implements IConcatFieldStringField.Postfix
		Get
			Return _Postfix
		End Get
		Set(value As String)
			_Postfix = value
			Me.MarkDirty()
			OnPropertyChanged(NameOf(Postfix))
		End Set
	End Property
	Private _Postfix As String

#End Region

#Region "To string"
	Public Overrides Function ToString() As String
		If Field Is Nothing Then
			Return String.Empty
		End If

		' Shows only the field name in square brackets, leaving out prefix and postfix: a field
		' named Title gives "[Title]".
		Return String.Format("[{0}]", Field.Name)
	End Function
#End Region
End Class
End Namespace
