Namespace FieldDefinition
	''' <summary>
	''' Field whose value is built from ordered concatenation elements made of fields and fixed
	''' text.
	''' </summary>
	Public Interface IConcatFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property ConcatStringElements As IEnumerable(Of ConcatFieldString.IConcatFieldStringElement)
	End Interface
End Namespace
