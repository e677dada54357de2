Namespace Summary
	''' <summary>
	''' Tabs of a summary control, each with id, order and validation. One kind shows a field
	''' category, one a picture field, and one a text field.
	''' </summary>
	Public Interface IBaseSummaryTab
		ReadOnly Property Id As Integer
		ReadOnly Property Order As Integer

		Sub Validate(validationResult As Common.ValidationResult)
	End Interface

	Public Interface IFieldCategorySummaryTab : Inherits IBaseSummaryTab
		ReadOnly Property FieldCategory As FieldDefinition.IFieldCategoryDefinition
	End Interface

	Public Interface IPictureFieldSummaryTab : Inherits IBaseSummaryTab
		ReadOnly Property PictureField As FieldDefinition.IPictureFieldDefinition
	End Interface

	Public Interface ITextFieldSummaryTab : Inherits IBaseSummaryTab
		ReadOnly Property TextField As FieldDefinition.ITextFieldDefinition
	End Interface
End Namespace
