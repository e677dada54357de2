Namespace Tag
	''' <summary>
	''' Tag storage that deletes a tag by id.
	''' </summary>
	Public Interface ITagRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
