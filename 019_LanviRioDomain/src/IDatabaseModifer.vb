Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

''' <summary>
''' Applies a modified manifest to a database and collects problems in validationResult.
''' </summary>
Public Interface IDatabaseModifer
	Sub ModifyDatabase(validationResult As ValidationResult, modifiedManifest As IManifest)
End Interface
