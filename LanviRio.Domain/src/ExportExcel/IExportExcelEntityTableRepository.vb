Namespace ExportExcel
	''' <summary>
	''' Storage for Excel entity-table exports: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IExportExcelEntityTableRepository
		Inherits IEntitySingleIdRepository(Of ExportExcelEntityTable)

		Function GetAll() As IEntityCollection(Of ExportExcelEntityTable)
	End Interface
End Namespace
