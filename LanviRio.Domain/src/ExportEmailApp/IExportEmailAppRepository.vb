Namespace ExportEmailApp
	''' <summary>
	''' Storage for email-app exports: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IExportEmailAppRepository
		Inherits IEntitySingleIdRepository(Of ExportEmailApp)

		Function GetAll() As IEntityCollection(Of ExportEmailApp)
	End Interface
End Namespace
