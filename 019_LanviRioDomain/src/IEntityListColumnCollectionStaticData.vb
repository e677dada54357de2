''' <summary>
''' Stored default layout of an entity list: row height, sort column index and a validation
''' hook.
''' </summary>
Public Interface IEntityListColumnCollectionStaticData
	ReadOnly Property RowHeight As Integer
	ReadOnly Property SortColumnIndex As Integer

	Sub Validate(validationresult As Common.ValidationResult)
End Interface
