Imports LanviRio.Common

Namespace Migration
	''' <summary>
	''' Runs a migration and reports problems through the validationResult passed in.
	''' </summary>
	Public Interface IMigrationController
		Sub Migrate(validationResult As ValidationResult)
	End Interface
End Namespace
