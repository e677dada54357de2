Namespace FieldDefinition
	''' <summary>
	''' Floating-point field definition with a default value and Min and Max bounds.
	''' </summary>
	Public Interface IDoubleFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultValue As Double
		ReadOnly Property [Max] As Double
		ReadOnly Property Min As Double
	End Interface
End Namespace
