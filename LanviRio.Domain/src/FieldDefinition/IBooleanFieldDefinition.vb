Namespace FieldDefinition
	''' <summary>
	''' Boolean field definition that adds only a default value.
	''' </summary>
	Public Interface IBooleanFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultValue As Boolean
	End Interface
End Namespace
