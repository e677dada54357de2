Namespace FieldDefinition
	''' <summary>
	''' Date field with a default date, which can also serve as an age source.
	''' </summary>
	Public Interface IDateFieldDefinition
		Inherits IBaseFieldDefinition, IAgeFieldSource

		ReadOnly Property DefaultValue As Date
	End Interface
End Namespace
