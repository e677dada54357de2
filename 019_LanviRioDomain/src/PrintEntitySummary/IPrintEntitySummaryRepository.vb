Namespace PrintEntitySummary
	''' <summary>
	''' Summary print storage that deletes an entry by id.
	''' </summary>
	Public Interface IPrintEntitySummaryRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
