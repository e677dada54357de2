Namespace ExportCsv
	''' <summary>
	''' Storage for CSV entity-table exports: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IExportCsvEntityTableRepository
		Inherits IEntitySingleIdRepository(Of ExportCsvEntityTable)

		Function GetAll() As IEntityCollection(Of ExportCsvEntityTable)
	End Interface
End Namespace
