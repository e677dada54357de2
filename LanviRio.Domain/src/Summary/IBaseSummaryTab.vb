Namespace Summary
	''' <summary>
	''' Tabs of a summary control, each with id, order and validation. One kind shows a field
	''' category, one a picture field, one a text field, and one the entity's tags.
	''' </summary>
	Public Interface IBaseSummaryTab
		ReadOnly Property Id As Integer
		ReadOnly Property Order As Integer

		Function ToDisplayString() As String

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

	Public Interface ITagsSummaryTab : Inherits IBaseSummaryTab
	End Interface
End Namespace
