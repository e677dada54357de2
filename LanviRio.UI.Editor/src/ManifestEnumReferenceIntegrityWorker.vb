Imports System.Linq
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest

Public Class ManifestEnumReferenceIntegrityWorker

	Private _ManifestEditor As ManifestEditor

	Public Sub New(ByVal manifestEditor As ManifestEditor)
		_ManifestEditor = manifestEditor
	End Sub

	Public ReadOnly Property ManifestEditor As ManifestEditor
		Get
			Return _ManifestEditor
		End Get
	End Property

	''' <summary>
	''' Walks a list copy of the entity's fields and repairs only enum fields. A field whose list is
	''' not among EnumFieldLists loses its list and gets default key 0. A field whose list still
	''' exists but has no item with the default key gets default key 0. A field whose EnumList is
	''' already Nothing also takes the first branch unless the lists contain Nothing.
	''' </summary>
	Public Sub CheckAndCorrect()
		Dim enumFieldListEnumerable = ManifestEditor.EnumFieldLists

		Dim allEnumFieldEditorDefinitions = ManifestEditor.EntityDefinition.Fields.ToList()
		For Each fieldDefinition As Domain.FieldDefinition.IBaseFieldDefinition In allEnumFieldEditorDefinitions
			If (TypeOf (fieldDefinition) Is EnumFieldDefinitionEditor) Then
				Dim enumFieldDefinition = CType(fieldDefinition, EnumFieldDefinitionEditor)
				If (not enumFieldListEnumerable.Contains(enumFieldDefinition.EnumList)) Then
					enumFieldDefinition.EnumList = Nothing
					enumFieldDefinition.DefaultValueKey = 0
				Else
					' Example: with item keys 1, 2 and 3, a DefaultValueKey of 7 becomes 0, while
					' a DefaultValueKey of 2 is kept.
					If (Not enumFieldDefinition.EnumList.Items.Select(Function(x) x.Key).Contains(enumFieldDefinition.DefaultValueKey)) Then enumFieldDefinition.DefaultValueKey = 0
				End If
			End If
		Next
	End Sub

End Class
