''' <summary>
''' Column set of an entity list that signals width changes and reports its sort column index.
''' </summary>
Public Interface IEntityListColumnCollection
	Event ColumnWidthChanged(sender As Object, e As EventArgs)

	Function GetSortColumnIndex() As Integer
End Interface
