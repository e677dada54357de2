Namespace Filter
	''' <summary>
	''' Entity filter storage that clears the startup filter list and checks whether ids exist.
	''' </summary>
	Public Interface IEntityFilterRepository
		Sub ClearStartupFiltersList()
		Function Exists(id As Integer) As Boolean
	End Interface
End Namespace
