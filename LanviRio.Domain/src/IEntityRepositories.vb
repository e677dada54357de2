''' <summary>
''' Storage of entities that are addressed by one integer id: read one, save one, delete one by
''' entity or by id. The preset repositories and the dynamic entity repository build on it.
''' </summary>
Public Interface IEntitySingleIdRepository(Of T As Dirty.IDirtyBase)
	Function GetBy(id As Integer) As T
	Sub Save(ent As T)
	Sub Delete(ent As T)
	Sub Delete(id As Integer)
End Interface

''' <summary>
''' Storage that reads entities as a limited set (all, or those a filter selects) and saves many at
''' once.
''' </summary>
Public Interface IEntityDataSetRepository(Of T As Dirty.IDirtyBase)
	Function GetAll(limit As Integer) As EntityDataReaderResult(Of T)
	Function GetBy(filter As Filter.EntityFilter, limit As Integer) As EntityDataReaderResult(Of T)
	Sub Save(ents As IEnumerable(Of T))
End Interface
