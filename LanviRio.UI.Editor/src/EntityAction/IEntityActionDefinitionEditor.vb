Namespace EntityAction
''' <summary>
''' An entity action with dirty tracking; ToEntityActionDefinition returns the domain definition
''' built from it.
''' </summary>
Public Interface IEntityActionDefinitionEditor
    Inherits LanviRio.Domain.EntityAction.IEntityActionDefinition
    Inherits Domain.Dirty.IDirtyBase

    Function ToEntityActionDefinition() As Domain.EntityAction.IEntityActionDefinition
End Interface
End Namespace
