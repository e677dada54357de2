Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Wraps a domain toolbar item in the editor class that matches its type, as
''' MutableFieldDefinitonFactory does for fields.
''' </summary>
Public Class MutableToolbarItemDefinitonFactory

	''' <summary>
	''' Select Case on a Type needs an exact match, so a subclass of a listed type falls through to
	''' Case Else. Only the action item gets actionList, to find the editor of its action.
	''' </summary>
	Public Shared Function SwitchGetMutable(itemType As Type, item As IBaseToolbarItemDefinition, actionList As EntityCollection(Of EntityAction.IEntityActionDefinitionEditor)) As IBaseToolbarItemDefinitionEditor
		' Each branch casts item to the interface named in that Case, so item only has to
		' implement that interface. An item that does not match itemType makes the DirectCast
		' throw InvalidCastException instead of reaching Case Else. A Nothing itemType matches no
		' Case and fails when Case Else reads its Name.
		Select Case itemType
			Case GetType(ActionSelectionDirectToolbarItemDefinition)
				' actionList is handed on unchanged, so the editor's action lookup works only on
				' the collection the caller passes in.
				Return New ActionSelectionDirectToolbarItemDefinitionEditor(DirectCast(item, IActionSelectionDirectToolbarItemDefinition), actionList)
			Case GetType(ActionSelectionDropdownToolbarItemDefinition)
				' The dropdown action kind gets no actionList, so its editor is built from the
				' item alone.
				Return New ActionSelectionDropdownToolbarItemDefinitionEditor(DirectCast(item, IActionSelectionDropdownToolbarItemDefinition))
			Case GetType(ClipboardFilterDropdownToolbarItemDefinition)
				Return New ClipboardFilterDropdownToolbarItemDefinitionEditor(DirectCast(item, IClipboardFilterDropdownToolbarItemDefinition))
			Case GetType(ClipboardSelectionDropdownToolbarItemDefinition)
				Return New ClipboardSelectionDropdownToolbarItemDefinitionEditor(DirectCast(item, IClipboardSelectionDropdownToolbarItemDefinition))
			Case GetType(DeleteSelectionToolbarItemDefinition)
				Return New DeleteSelectionToolbarItemDefinitionEditor(DirectCast(item, IDeleteSelectionToolbarItemDefinition))
			Case GetType(ExportFilterDirectToolbarItemDefinition)
				Return New ExportFilterDirectToolbarItemDefinitionEditor(DirectCast(item, IExportFilterDirectToolbarItemDefinition))
			Case GetType(ExportFilterDropdownToolbarItemDefinition)
				Return New ExportFilterDropdownToolbarItemDefinitionEditor(DirectCast(item, IExportFilterDropdownToolbarItemDefinition))
			Case GetType(ExportSelectionDirectToolbarItemDefinition)
				Return New ExportSelectionDirectToolbarItemDefinitionEditor(DirectCast(item, IExportSelectionDirectToolbarItemDefinition))
			Case GetType(ExportSelectionDropdownToolbarItemDefinition)
				Return New ExportSelectionDropdownToolbarItemDefinitionEditor(DirectCast(item, IExportSelectionDropdownToolbarItemDefinition))
			Case GetType(FilterColumnsToolbarItemDefinition)
				Return New FilterColumnsToolbarItemDefinitionEditor(DirectCast(item, IFilterColumnsToolbarItemDefinition))
			' The import editor copies the shared values through the base constructor and only
			' adds its localized caption.
			Case GetType(ImportToolbarItemDefinition)
				Return New ImportToolbarItemDefinitionEditor(DirectCast(item, IImportToolbarItemDefinition))
			Case GetType(NewEntityToolbarItemDefinition)
				Return New NewEntityToolbarItemDefinitionEditor(DirectCast(item, INewEntityToolbarItemDefinition))
			' The direct filter print editor also copies PluginName and PresetId into its fields
			' and calls MarkClean, so the wrapped item starts out not dirty.
			Case GetType(PrintFilterDirectToolbarItemDefinition)
				Return New PrintFilterDirectToolbarItemDefinitionEditor(DirectCast(item, IPrintFilterDirectToolbarItemDefinition))
			Case GetType(PrintFilterDropdownToolbarItemDefinition)
				Return New PrintFilterDropdownToolbarItemDefinitionEditor(DirectCast(item, IPrintFilterDropdownToolbarItemDefinition))
			' The same copy-then-MarkClean pattern holds here for the selection print kind's
			' plugin and preset.
			Case GetType(PrintSelectionDirectToolbarItemDefinition)
				Return New PrintSelectionDirectToolbarItemDefinitionEditor(DirectCast(item, IPrintSelectionDirectToolbarItemDefinition))
			Case GetType(PrintSelectionDropdownToolbarItemDefinition)
				Return New PrintSelectionDropdownToolbarItemDefinitionEditor(DirectCast(item, IPrintSelectionDropdownToolbarItemDefinition))
			Case GetType(QuickSearchToolbarItemDefinition)
				Return New QuickSearchToolbarItemDefinitionEditor(DirectCast(item, IQuickSearchToolbarItemDefinition))
			Case GetType(RefreshFilterToolbarItemDefinition)
				Return New RefreshFilterToolbarItemDefinitionEditor(DirectCast(item, IRefreshFilterToolbarItemDefinition))
			Case GetType(SearchToolbarItemDefinition)
				Return New SearchToolbarItemDefinitionEditor(DirectCast(item, ISearchToolbarItemDefinition))
			' This is the only branch that passes item without a cast.
			Case GetType(SeperatorToolbarItemDefinition)
				' The separator constructor accepts any IBaseToolbarItemDefinition and copies only
				' Id, CustomName, CustomToolTip and Order.
				Return New SeperatorToolbarItemDefinitionEditor(item)
			Case GetType(TagManagerToolbarItemDefinition)
				Return New TagManagerToolbarItemDefinitionEditor(DirectCast(item, ITagManagerToolbarItemDefinition))
			' This branch is reached by any type without its own Case, including subclasses and
			' types added to the domain later.
			Case Else
				' Only the short type name goes into the message. For example, a type named
				' FooToolbarItemDefinition gives "Toolbar item type not implemented
				' 'FooToolbarItemDefinition'", without its namespace.
				Throw New SelectCaseNotImplementedException(String.Format("Toolbar item type not implemented '{0}'", itemType.Name))
		End Select
	End Function

End Class
End Namespace
