Namespace EntityDefinition
	''' <summary>
	''' Defines an entity type: its table and names, fields and categories, actions, summary
	''' controls and default list columns, plus Validate, which reports problems into a
	''' ValidationResult.
	''' </summary>
	Public Interface IEntityDefinitionData
		ReadOnly Property Actions As ObjectModel.ReadOnlyCollection(Of EntityAction.IEntityActionDefinition)
		ReadOnly Property Categories As ObjectModel.ReadOnlyCollection(Of FieldDefinition.IFieldCategoryDefinition)
		ReadOnly Property DatabaseTable As String
		''' <summary>
		''' The display-name field is given here by id and, on the next line, as a resolved
		''' definition.
		''' </summary>
		ReadOnly Property DisplayNameFieldId As Integer
		ReadOnly Property DisplayNameField As FieldDefinition.IBaseFieldDefinition
		ReadOnly Property Fields As ObjectModel.ReadOnlyCollection(Of FieldDefinition.IBaseFieldDefinition)
		ReadOnly Property Name As String
		ReadOnly Property NamePlural As String
		ReadOnly Property DefaultColumnsEntityTable As IEntityListColumnCollectionStaticData
		ReadOnly Property SummaryControls As ObjectModel.ReadOnlyCollection(Of Summary.ISummaryControl)

		Sub Validate(validationresult As Common.ValidationResult)
	End Interface
End Namespace
