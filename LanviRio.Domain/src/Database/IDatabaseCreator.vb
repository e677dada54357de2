Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

Namespace Database
	''' <summary>
	''' Creates a database, reports problems in validationResult, and exposes a Manifest alongside.
	''' </summary>
	Public Interface IDatabaseCreator
		ReadOnly Property Manifest As IManifest

		Sub CreateDatabase(validationResult As ValidationResult)
	End Interface
End Namespace
