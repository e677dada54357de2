Imports LanviRio.Common

Namespace Summary
	''' <summary>
	''' Summary control with id, order and its tabs, validated into a ValidationResult.
	''' </summary>
	Public Interface ISummaryControl
		ReadOnly Property Id As Integer
		ReadOnly Property Order As Integer
		ReadOnly Property SummaryTabList As IEnumerable(Of IBaseSummaryTab)

		Sub Validate(validationResult As ValidationResult)
	End Interface
End Namespace
