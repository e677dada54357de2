Namespace FieldIdIntegrity
	''' <summary>
	''' Finds field ids stored in the database that the manifest no longer defines, per place
	''' they are stored, each with the number of times it occurs.
	''' </summary>
	Public Interface IFieldIdIntegrityRepository
		Function GetUnknownFieldIdsInEntityFilters() As IEnumerable(Of IntegrityCheckId)
		Function GetUnknownFieldIdsInConditions() As IEnumerable(Of IntegrityCheckId)
		Function GetUnknownFieldIdsInPrintEntityReports() As IEnumerable(Of IntegrityCheckId)
		Function GetUnknownFieldIdsInPrintEntitySummary() As IEnumerable(Of IntegrityCheckId)
	End Interface
End Namespace
