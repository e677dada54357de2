Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

Namespace Migration
	''' <summary>
	''' Migrates from a base manifest and reports problems through the supplied validationResult.
	''' </summary>
	Public Interface IMigrationProvider
		Sub Migrate(manifestBase As IManifestBase, validationResult As ValidationResult)
	End Interface
End Namespace
