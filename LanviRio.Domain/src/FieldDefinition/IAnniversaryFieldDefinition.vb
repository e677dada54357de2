Namespace FieldDefinition
	''' <summary>
	''' Anniversary field based on a date field, referenced both by id and by definition.
	''' </summary>
	Public Interface IAnniversaryFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property AnniversarySourceFieldId As Integer
		ReadOnly Property AnniversarySourceFieldDefinition As IDateFieldDefinition
	End Interface
End Namespace
