Namespace ExportWordFieldMerge
	''' <summary>
	''' Storage for Word field-merge exports: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IExportWordFieldMergeRepository
		Inherits IEntitySingleIdRepository(Of ExportWordFieldMerge)

		Function GetAll() As IEntityCollection(Of ExportWordFieldMerge)
	End Interface
End Namespace
