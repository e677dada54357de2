Namespace FieldDefinition
	''' <summary>
	''' Field category with id, name, order, and a check that fills a ValidationResult.
	''' </summary>
	Public Interface IFieldCategoryDefinition
		ReadOnly Property Id As Integer
		ReadOnly Property Name As String
		ReadOnly Property Order As Integer

		Sub Validate(validationResult As Common.ValidationResult)
	End Interface
End Namespace
