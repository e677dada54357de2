Namespace FieldDefinition
	''' <summary>
	''' Enum field bound to an enum list, with its default given both by key and by item.
	''' </summary>
	Public Interface IEnumFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultValueKey As Integer
		ReadOnly Property DefaultValue As IEnumFieldItem
		ReadOnly Property EnumList As IEnumFieldList
	End Interface
End Namespace
