''' <summary>
''' Stored default layout of an entity list: its columns, sort column and order, row height,
''' sort column index and a validation hook.
''' </summary>
Public Interface IEntityListColumnCollectionStaticData
	ReadOnly Property Columns As IEnumerable(Of EntityListColumnInfo)
	ReadOnly Property SortColumn As EntityListColumnInfo
	ReadOnly Property SortOrder As System.ComponentModel.ListSortDirection
	ReadOnly Property RowHeight As Integer
	ReadOnly Property SortColumnIndex As Integer

	Sub Validate(validationresult As Common.ValidationResult)
End Interface
