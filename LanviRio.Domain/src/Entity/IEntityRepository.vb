Namespace Entity
	''' <summary>
	''' Storage of the manifest's dynamic entities: read one (by id or by a stale copy), read a
	''' limited set (all or by filter), save, delete one or many, and test whether an entity or id
	''' exists.
	''' </summary>
	Public Interface IEntityRepository
		Inherits IEntitySingleIdRepository(Of DynamicEntityBase), IEntityDataSetRepository(Of DynamicEntityBase)

		Overloads Function GetBy(ent As DynamicEntityBase) As DynamicEntityBase
		Overloads Sub Delete(ents As IEnumerable(Of DynamicEntityBase))
		Function Exists(ent As DynamicEntityBase) As Boolean
		Function Exists(id As Integer) As Boolean
	End Interface
End Namespace
