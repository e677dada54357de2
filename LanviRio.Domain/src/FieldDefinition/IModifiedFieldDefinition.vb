Namespace FieldDefinition
	''' <summary>
	''' The system field holding the entity's last modification date; it adds nothing to the base
	''' definition.
	''' </summary>
	Public Interface IModifiedFieldDefinition : Inherits IBaseFieldDefinition
	End Interface
End Namespace
