Namespace FieldDefinition
	''' <summary>
	''' Integer field with a default, Min and Max, which can also serve as an age source.
	''' </summary>
	Public Interface IIntegerFieldDefinition
		Inherits IBaseFieldDefinition, IAgeFieldSource

		ReadOnly Property DefaultValue As Integer
		ReadOnly Property [Max] As Integer
		ReadOnly Property Min As Integer
	End Interface
End Namespace
