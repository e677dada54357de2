Namespace EntityAction
	''' <summary>
	''' Ordered arguments of an entity action: a field element with prefix and postfix text, or a
	''' static text element, shaped like the concatenated-field parts.
	''' </summary>
	Public Interface IBaseActionElement
		ReadOnly Property Order As Integer
	End Interface

	Public Interface IFieldActionElement
		Inherits IBaseActionElement

		ReadOnly Property Field As FieldDefinition.IBaseFieldDefinition
		ReadOnly Property Postfix As String
		ReadOnly Property Prefix As String
	End Interface

	Public Interface IStaticActionElement
		Inherits IBaseActionElement

		ReadOnly Property Text As String
	End Interface
End Namespace
