Namespace Tag
	''' <summary>
	''' Tag storage: all tags, one by id, the tags of an entity, save, and delete by tag or by id.
	''' </summary>
	Public Interface ITagRepository
		Function GetAll() As IEntityCollection(Of Tag)
		Function GetBy(id As Integer) As Tag
		Function GetByEntity(ent As Entity.EntityBase) As IEntityCollection(Of Tag)
		Sub Save(ent As Tag)
		Sub Delete(ent As Tag)
		Sub Delete(id As Integer)
	End Interface
End Namespace
