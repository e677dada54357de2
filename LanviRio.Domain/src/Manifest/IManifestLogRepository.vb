Namespace Manifest
	''' <summary>
	''' Manifest log storage whose only operation is a Save call with no arguments.
	''' </summary>
	Public Interface IManifestLogRepository
		Sub Save()
	End Interface
End Namespace
