Imports LanviRio.Common
Imports LanviRio.Domain.EntityDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Toolbar
Imports System.Reflection.Emit

Namespace Manifest
	''' <summary>
	''' Manifest contracts. IManifestBase carries the identity, scheme versions, raw contents and
	''' database connection, and is the form that migration providers receive. IManifest adds the
	''' info block (name, description, administrator, overwrite flag), entity limits, enum lists,
	''' the entity definition with its entity and form types, main toolbar items, a shared object
	''' cache, a Reflection.Emit ModuleBuilder and new records of the entity type.
	''' </summary>
	Public Interface IManifestInfo
		ReadOnly Property Name As String
		ReadOnly Property Description As String
		ReadOnly Property Administrator As String
		ReadOnly Property AllowDatabaseOverwrite As Boolean

		Sub Validate(validationResult As ValidationResult)
	End Interface

	Public Interface IManifestBase
		ReadOnly Property DatabaseConnection As IDatabaseConnection

		ReadOnly Property Id As Guid
		ReadOnly Property SchemeVersionRequiredByApp As Integer
		ReadOnly Property SchemeVersion As Integer

		ReadOnly Property ManifestRawContents As String
	End Interface

	Public Interface IManifest : Inherits IManifestBase
		ReadOnly Property Info As IManifestInfo

		ReadOnly Property MaximumEntitiesView As Integer

		ReadOnly Property MaximumEntitiesNonView As Integer

		ReadOnly Property EnumLists As IEnumerable(Of EnumFieldList)

		ReadOnly Property EntityDefinition As EntityDefinition.EntityDefinition
		ReadOnly Property EntityType As Type
		ReadOnly Property EntityFormType As Type

		ReadOnly Property MainFormToolbarItems As IEnumerable(Of IToolbarControlDefinition)

		''' <summary>
		''' Shared cache keyed by string: every holder of the manifest reads and writes this same
		''' dictionary instance.
		''' </summary>
		ReadOnly Property DynamicObjectCache As Dictionary(Of String, Object)

		ReadOnly Property ModuleBuilder As ModuleBuilder

		''' <summary>
		''' A new record of the entity type built at run time from the entity definition.
		''' </summary>
		Function GetNewEntity() As Entity.DynamicEntityBase

		Sub Validate(validationresult As ValidationResult)
	End Interface
End Namespace
