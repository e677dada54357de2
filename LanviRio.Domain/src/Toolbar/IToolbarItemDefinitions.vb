Namespace Toolbar
	''' <summary>
	''' Toolbar items that carry nothing beyond the base attributes (id, order, custom name and
	''' tooltip); the interface tells the main form which button to build.
	''' </summary>
	Public Interface IActionSelectionDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	''' <summary>
	''' Each interface here is empty, so an item kind is told apart only by which interface its
	''' definition implements; Clipboard, Export and Print each come in a Filter and a Selection
	''' variant, as two separate interfaces.
	''' </summary>
	Public Interface IClipboardFilterDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IClipboardSelectionDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IDeleteSelectionToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	''' <summary>
	''' The Filter and Selection variants share no member or base beyond IBaseToolbarItemDefinition,
	''' so code testing for one variant does not match the other.
	''' </summary>
	Public Interface IExportFilterDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IExportSelectionDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IFilterColumnsToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IImportToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface INewEntityToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IPrintFilterDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IPrintSelectionDropdownToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	''' <summary>
	''' IQuickSearch and ISearch are separate kinds; a definition implementing one is not an
	''' instance of the other.
	''' </summary>
	Public Interface IQuickSearchToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface IRefreshFilterToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface ISearchToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	''' <summary>
	''' Adds nothing to the base attributes, like every interface in this file.
	''' </summary>
	Public Interface ISeperatorToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface

	Public Interface ITagManagerToolbarItemDefinition : Inherits IBaseToolbarItemDefinition
	End Interface
End Namespace
