Namespace ExportEmailSmtp
	''' <summary>
	''' Storage for SMTP email exports: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IExportEmailSmtpRepository
		Inherits IEntitySingleIdRepository(Of ExportEmailSmtp)

		Function GetAll() As IEntityCollection(Of ExportEmailSmtp)
	End Interface
End Namespace
