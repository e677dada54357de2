Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Toolbar

''' <summary>
''' An editable toolbar item: it adds dirty tracking, an icon and a type name for display, and an Id
''' and Order that can be set.
''' </summary>
Public Interface IBaseToolbarItemDefinitionEditor
    Inherits IBaseToolbarItemDefinition
    Inherits IDirtyBase

    ReadOnly Property Icon As Bitmap
    ReadOnly Property ToolbarItemTypeName As String
    ''' <summary>
    ''' Shadows the inherited Id so the editor can assign it.
    ''' </summary>
    Shadows Property Id As Integer
    Property Order As Integer

    Function ToDisplayString() As String

End Interface

Namespace Toolbar
''' <summary>
''' A toolbar whose items are edited through a mutable list; ToToolbarControl returns the domain
''' toolbar definition.
''' </summary>
Public Interface IToolbarControlDefinitionEditor
    Inherits IToolbarControlDefinition
    Inherits IDirtyBase

    ReadOnly Property ToolbarItemListMutable As LanviRio.Domain.EntityCollection(Of IBaseToolbarItemDefinitionEditor)

    Function ToToolbarControl() As IToolbarControlDefinition
End Interface
End Namespace
