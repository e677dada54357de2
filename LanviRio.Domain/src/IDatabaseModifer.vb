Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

''' <summary>
''' Applies a modified manifest to the database of Manifest and collects problems in
''' validationResult.
''' </summary>
Public Interface IDatabaseModifer
	ReadOnly Property Manifest As IManifest

	Sub ModifyDatabase(validationResult As ValidationResult, modifiedManifest As IManifest)
End Interface
