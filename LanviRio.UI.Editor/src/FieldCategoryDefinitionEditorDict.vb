Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Maps each domain category to its editor, so loaded fields point at editors.
''' </summary>
Public Class FieldCategoryDefinitionEditorDict
  Inherits Dictionary(Of IFieldCategoryDefinition, FieldDefinition.IFieldCategoryDefinitionEditor)

End Class
