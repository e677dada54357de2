Namespace Filter
	''' <summary>
	''' Filter tree node storage that supports removal of a node by id.
	''' </summary>
	Public Interface IFilterTreeNodeRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
