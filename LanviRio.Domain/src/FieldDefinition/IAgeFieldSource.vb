Namespace FieldDefinition
	''' <summary>
	''' Marks the field types an age field can count from or to (integer years and dates).
	''' </summary>
	Public Interface IAgeFieldSource : Inherits IBaseFieldDefinition
	End Interface
End Namespace
