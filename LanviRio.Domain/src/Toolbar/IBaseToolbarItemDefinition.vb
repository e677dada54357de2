Imports LanviRio.Common
Imports LanviRio.Domain.EntityAction

Namespace Toolbar
	''' <summary>
	''' Toolbar item definitions. A base holds id, order, custom name, tooltip and a validation
	''' hook. Three kinds build on it: an export on the filter through a named plugin preset, an
	''' export on the selection the same way, and an entity action run on the selection.
	''' </summary>
	Public Interface IBaseToolbarItemDefinition
		ReadOnly Property Id As Integer
		ReadOnly Property Order As Integer
		ReadOnly Property CustomName As String
		ReadOnly Property CustomToolTip As String

		Sub Validate(validationresult As ValidationResult)
	End Interface

	Public Interface IExportFilterDirectToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
		ReadOnly Property PluginName As String
		ReadOnly Property PresetId As Integer
	End Interface

	Public Interface IExportSelectionDirectToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
		ReadOnly Property PluginName As String
		ReadOnly Property PresetId As Integer
	End Interface

	Public Interface IActionSelectionDirectToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
		ReadOnly Property Action As IEntityActionDefinition
	End Interface
End Namespace
