Namespace Entity
	''' <summary>
	''' Entity storage operations: delete an entity by id, and test whether an id exists.
	''' </summary>
	Public Interface IEntityRepository
		Sub Delete(id As Integer)
		Function Exists(id As Integer) As Boolean
	End Interface
End Namespace
