Namespace PrintEntityReport
	''' <summary>
	''' Report print storage: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IPrintEntityReportRepository
		Inherits IEntitySingleIdRepository(Of PrintEntityReport)

		Function GetAll() As IEntityCollection(Of PrintEntityReport)
	End Interface
End Namespace
