''' <summary>
''' One list column: the field it shows, its id, and a width that can be changed.
''' </summary>
Public Interface IEntityListColumnInfoData
	ReadOnly Property Field As FieldDefinition.IBaseFieldDefinition
	ReadOnly Property Id As Integer
	Property Width As Integer
End Interface
