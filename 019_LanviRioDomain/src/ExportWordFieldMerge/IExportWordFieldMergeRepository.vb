Namespace ExportWordFieldMerge
	''' <summary>
	''' Storage for Word field-merge exports that deletes an entry by id.
	''' </summary>
	Public Interface IExportWordFieldMergeRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
