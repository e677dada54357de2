Namespace ExportCsv
	''' <summary>
	''' Storage for CSV entity-table exports that deletes a stored entry by id.
	''' </summary>
	Public Interface IExportCsvEntityTableRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
