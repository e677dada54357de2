Imports LanviRio.Common

Namespace Migration
	''' <summary>
	''' Runs a migration of the database ManifestBase describes and reports problems through the
	''' validationResult passed in.
	''' </summary>
	Public Interface IMigrationController
		ReadOnly Property ManifestBase As Manifest.IManifestBase

		Sub Migrate(validationResult As ValidationResult)
	End Interface
End Namespace
