Imports LanviRio.Common

''' <summary>
''' Tries to read the manifest XML and its checksum, and reports failures through the given
''' validationResult.
''' </summary>
Public Interface IDatabaseManifestLoader
	ReadOnly Property ManifestXml As String
	ReadOnly Property ManifestChecksum As String

	Sub TryGetManifestXml(validationResult As ValidationResult)
End Interface
