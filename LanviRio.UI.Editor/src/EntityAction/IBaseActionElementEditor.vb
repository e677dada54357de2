Namespace EntityAction
''' <summary>
''' An element of an action's argument list with dirty tracking; its Order can be set, so the
''' arguments list can move elements up and down.
''' </summary>
Public Interface IBaseActionElementEditor
    Inherits LanviRio.Domain.EntityAction.IBaseActionElement
    Inherits Domain.Dirty.IDirtyBase

    Shadows Property Order As Integer
End Interface
End Namespace
