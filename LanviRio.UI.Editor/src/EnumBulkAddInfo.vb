Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.ListField
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Common
Imports LanviRio.Common.Exceptions

''' <summary>
''' Holds the raw text entered for adding many value-list items at once. This class does no
''' parsing or checking of it.
''' </summary>
Public Class EnumBulkAddInfo
	<EditorOrder(10), TextboxDynamicEditor("EnumBulkAddInfo", "ItemsRaw", 2147483647, True, 500)> _
	Public Property ItemsRaw As String
End Class
