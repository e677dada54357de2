''' <summary>
''' Database session that is opened and closed by paired OpenSession and CloseSession calls.
''' </summary>
Public Interface IDatabaseSession
	Sub OpenSession()
	Sub CloseSession()
End Interface
