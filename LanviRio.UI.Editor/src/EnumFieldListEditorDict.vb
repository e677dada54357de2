Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Dictionary keyed and valued by pick-lists through their shared interface.
''' </summary>
Public Class EnumFieldListEditorDict
  Inherits Dictionary(Of IEnumFieldList, IEnumFieldList)
End Class
