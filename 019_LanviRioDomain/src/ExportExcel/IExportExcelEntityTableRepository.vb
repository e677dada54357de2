Namespace ExportExcel
	''' <summary>
	''' Storage for Excel entity-table exports that deletes an entry by id.
	''' </summary>
	Public Interface IExportExcelEntityTableRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
