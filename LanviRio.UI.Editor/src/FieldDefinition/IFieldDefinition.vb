Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition

Namespace FieldDefinition
Public Interface IBaseFieldDefinitionEditor
    Inherits IBaseFieldDefinition
    Inherits IDirtyBase

    ''' <summary>
    ''' Exposes the category as its editor type, so it can be replaced and edited with the field.
    ''' </summary>
    Property CategoryMutable As IFieldCategoryDefinitionEditor

    ''' <summary>
    ''' Shadows the inherited conversion and returns the domain field definition built from this
    ''' editor.
    ''' </summary>
    Shadows Function ToBaseFieldDefinition() As IBaseFieldDefinition
End Interface

Public Interface IFieldCategoryDefinitionEditor
    Inherits IFieldCategoryDefinition
    Inherits IDirtyBase

    ''' <summary>
    ''' Shadows the inherited conversion and returns the domain category.
    ''' </summary>
    Shadows Function ToFieldCategoryDefinition() As IFieldCategoryDefinition
End Interface
End Namespace
