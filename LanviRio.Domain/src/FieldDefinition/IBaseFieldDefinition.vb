Imports LanviRio.Common

Namespace FieldDefinition
	''' <summary>
	''' Shared shape of every field definition: identity, order and category, list column defaults,
	''' database column, formula and system flags, and a validation hook.
	''' </summary>
	Public Interface IBaseFieldDefinition
		ReadOnly Property Id As Integer
		ReadOnly Property Name As String
		ReadOnly Property Order As Integer
		ReadOnly Property Category As IFieldCategoryDefinition

		ReadOnly Property DefaultColumnWidth As Integer
		ReadOnly Property EntityListHeaderText As String
		ReadOnly Property DatabaseColumn As String
		ReadOnly Property IsFormula As Boolean
		ReadOnly Property IsSystem As Boolean

		Sub Validate(validationResult As ValidationResult)
	End Interface
End Namespace
