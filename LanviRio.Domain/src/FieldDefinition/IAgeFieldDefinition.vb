Namespace FieldDefinition
	''' <summary>
	''' Age field built on a start source and an end source, each given both by id and as an
	''' IAgeFieldSource definition.
	''' </summary>
	Public Interface IAgeFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property AgeSourceFieldId As Integer
		ReadOnly Property AgeSourceFieldDefinition As IAgeFieldSource

		ReadOnly Property AgeEndFieldId As Integer
		ReadOnly Property AgeEndFieldDefinition As IAgeFieldSource
	End Interface
End Namespace
