Namespace FieldDefinition
	''' <summary>
	''' Time-of-day field definition whose default value is a TimeOnly.
	''' </summary>
	Public Interface ITimeFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultValue As TimeOnly
	End Interface
End Namespace
