Namespace PrintEntityLabelsheet
	''' <summary>
	''' Label sheet print storage that deletes an entry by id.
	''' </summary>
	Public Interface IPrintEntityLabelSheetRepository
		Sub Delete(id As Integer)
	End Interface
End Namespace
