Namespace ExportEmailApp
	''' <summary>
	''' Storage for email-app exports, whose entries are removed by their id.
	''' </summary>
	Public Interface IExportEmailAppRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
