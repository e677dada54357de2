Namespace PrintEntityReport
	''' <summary>
	''' Report print storage that deletes an entry by id.
	''' </summary>
	Public Interface IPrintEntityReportRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
