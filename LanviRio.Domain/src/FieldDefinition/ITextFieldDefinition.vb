Namespace FieldDefinition
	''' <summary>
	''' Text field definition that adds default text and an editor height.
	''' </summary>
	Public Interface ITextFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultText As String
		ReadOnly Property EditorHeight As Integer
	End Interface
End Namespace
