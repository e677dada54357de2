Namespace FieldDefinition
	''' <summary>
	''' The system id field of an entity; it adds nothing to the base definition.
	''' </summary>
	Public Interface IIdFieldDefinition : Inherits IBaseFieldDefinition
	End Interface
End Namespace
