Namespace ConcatFieldString
	''' <summary>
	''' Parts of a concatenated field text, each placed by Order: a field element wrapped in prefix
	''' and postfix text, or a fixed text element.
	''' </summary>
	Public Interface IConcatFieldStringElement
		ReadOnly Property Order As Integer
	End Interface

	Public Interface IConcatFieldStringField
		Inherits IConcatFieldStringElement

		ReadOnly Property Field As FieldDefinition.IBaseFieldDefinition
		ReadOnly Property Postfix As String
		ReadOnly Property Prefix As String
	End Interface

	Public Interface IConcatFieldStringStatic
		Inherits IConcatFieldStringElement

		ReadOnly Property Text As String
	End Interface
End Namespace
