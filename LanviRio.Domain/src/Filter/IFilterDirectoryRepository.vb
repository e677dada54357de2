Namespace Filter
	''' <summary>
	''' Storage of the filter tree's directories: read one by id and save one.
	''' </summary>
	Public Interface IFilterDirectoryRepository
		Function GetBy(id As Integer) As FilterDirectory
		Sub Save(ent As FilterDirectory)
	End Interface
End Namespace
