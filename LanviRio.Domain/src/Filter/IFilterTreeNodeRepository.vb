Namespace Filter
	''' <summary>
	''' Filter tree node storage: all nodes, one by id, the children of a node, the top-level
	''' nodes, save, and removal of a node by node or by id.
	''' </summary>
	Public Interface IFilterTreeNodeRepository
		Function GetAll() As IEntityCollection(Of FilterTree.FilterTreeNode)
		Function GetBy(id As Integer) As FilterTree.FilterTreeNode
		Function GetByParent(ent As FilterTree.FilterTreeNode) As IEntityCollection(Of FilterTree.FilterTreeNode)
		Function GetByRoot() As IEntityCollection(Of FilterTree.FilterTreeNode)
		Sub Save(ent As FilterTree.FilterTreeNode)
		Sub Delete(ent As FilterTree.FilterTreeNode)
		Sub Delete(id As Integer)
	End Interface
End Namespace
