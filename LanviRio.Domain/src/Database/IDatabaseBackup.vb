Imports LanviRio.Common

Namespace Database
	''' <summary>
	''' Backs up the database into a target folder and reports problems through validationResult.
	''' </summary>
	Public Interface IDatabaseBackup
		Sub BackupDatabase(targetFolder As String, validationResult As ValidationResult)
	End Interface
End Namespace
