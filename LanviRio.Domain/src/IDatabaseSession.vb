''' <summary>
''' Database session on the manifest's database that is opened and closed by paired OpenSession
''' and CloseSession calls.
''' </summary>
Public Interface IDatabaseSession
	ReadOnly Property Manifest As Manifest.IManifest

	Sub OpenSession()
	Sub CloseSession()
End Interface
