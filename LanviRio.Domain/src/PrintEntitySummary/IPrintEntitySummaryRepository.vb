Namespace PrintEntitySummary
	''' <summary>
	''' Summary print storage: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IPrintEntitySummaryRepository
		Inherits IEntitySingleIdRepository(Of PrintEntitySummary)

		Function GetAll() As IEntityCollection(Of PrintEntitySummary)
	End Interface
End Namespace
