Namespace PrintEntityLabelsheet
	''' <summary>
	''' Label sheet print storage: all entries, and one by id to read, save or delete.
	''' </summary>
	Public Interface IPrintEntityLabelSheetRepository
		Inherits IEntitySingleIdRepository(Of PrintEntityLabelSheet)

		Function GetAll() As IEntityCollection(Of PrintEntityLabelSheet)
	End Interface
End Namespace
