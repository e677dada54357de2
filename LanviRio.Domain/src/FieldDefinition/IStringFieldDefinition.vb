Namespace FieldDefinition
	''' <summary>
	''' String field definition that adds default text and a maximum length value.
	''' </summary>
	Public Interface IStringFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultText As String
		ReadOnly Property MaxLenght As Integer
	End Interface
End Namespace
