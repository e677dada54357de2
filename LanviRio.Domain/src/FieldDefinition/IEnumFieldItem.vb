Imports LanviRio.Domain.Dirty

Namespace FieldDefinition
	''' <summary>
	''' One enum entry, a key and its text, with dirty tracking and equality against other items.
	''' </summary>
	Public Interface IEnumFieldItem : Inherits IDirtyBase, IEquatable(Of IEnumFieldItem)
		ReadOnly Property Key As Integer
		ReadOnly Property Value As String
	End Interface
End Namespace
