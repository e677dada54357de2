Imports LanviRio.Domain.Toolbar
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
''' <summary>
''' Pairs the toolbar item chosen for a new entry with a toolbar control; both properties start as
''' Nothing.
''' </summary>
Public Class NewToolbarItemDefinitionInfo

	<EditorOrder(10)>
	<NewToolbarItemDynamicEditor("NewToolbarItemDefinitionInfo", "ToolbarItem")>
	Public Property ToolbarItem As IBaseToolbarItemDefinitionEditor

	Public Property ToolbarControl As IToolbarControlDefinitionEditor

End Class
End Namespace
