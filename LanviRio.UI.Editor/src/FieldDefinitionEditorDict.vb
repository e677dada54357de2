Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Maps each domain field to its editor for resolving field references.
''' </summary>
Public Class FieldDefinitionEditorDict
  Inherits Dictionary(Of IBaseFieldDefinition, FieldDefinition.IBaseFieldDefinitionEditor)
End Class
