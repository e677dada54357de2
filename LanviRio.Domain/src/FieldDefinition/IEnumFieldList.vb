Namespace FieldDefinition
	''' <summary>
	''' Named enum list stored in its own database table, holding its key-and-text items, with a
	''' check that fills a ValidationResult.
	''' </summary>
	Public Interface IEnumFieldList
		ReadOnly Property Id As Integer
		ReadOnly Property Name As String
		ReadOnly Property DatabaseTable As String
		ReadOnly Property Items As IEnumerable(Of IEnumFieldItem)

		Sub Validate(validationResult As Common.ValidationResult)
	End Interface
End Namespace
