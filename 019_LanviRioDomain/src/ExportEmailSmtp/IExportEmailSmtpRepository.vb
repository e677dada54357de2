Namespace ExportEmailSmtp
	''' <summary>
	''' Storage for SMTP email exports, whose entries are removed by integer id.
	''' </summary>
	Public Interface IExportEmailSmtpRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
