Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.FieldDefinition

Namespace EntityDefinition

	Public Class MutableFieldDefinitonFactory

		''' <summary>
		''' Wraps a domain field in the editor class that matches fieldType. Select Case on a Type
		''' needs an exact match, so a subclass of a listed type falls through to Case Else. field
		''' must implement the interface that matches fieldType, or DirectCast throws. The
		''' dictionaries are passed only where needed: Age, Concat and Anniversary editors get
		''' fieldDict as well as catDict, and the Enum editor gets enumDict.
		''' </summary>
		Public Shared Function SwitchGetMutable(fieldType As Type, field As IBaseFieldDefinition, catDict As FieldCategoryDefinitionEditorDict, fieldDict As FieldDefinitionEditorDict, enumDict As EnumFieldListEditorDict) As BaseFieldDefinitionEditor
			Select Case fieldType
				Case GetType(AgeFieldDefinition)
					Return New AgeFieldDefinitionEditor(DirectCast(field, IAgeFieldDefinition), catDict, fieldDict)
				Case GetType(BooleanFieldDefinition)
					Return New BooleanFieldDefinitionEditor(DirectCast(field, IBooleanFieldDefinition), catDict)
				Case GetType(ColorFieldDefinition)
					Return New ColorFieldDefinitionEditor(DirectCast(field, IColorFieldDefinition), catDict)
				Case GetType(ConcatFieldDefinition)
					Return New ConcatFieldDefinitionEditor(DirectCast(field, IConcatFieldDefinition), catDict, fieldDict)
				Case GetType(DateFieldDefinition)
					Return New DateFieldDefinitionEditor(DirectCast(field, IDateFieldDefinition), catDict)
				Case GetType(TimeFieldDefinition)
					Return New TimeFieldDefinitionEditor(DirectCast(field, ITimeFieldDefinition), catDict)
				Case GetType(DoubleFieldDefinition)
					Return New DoubleFieldDefinitionEditor(DirectCast(field, IDoubleFieldDefinition), catDict)
				Case GetType(EnumFieldDefinition)
					Return New EnumFieldDefinitionEditor(DirectCast(field, IEnumFieldDefinition), catDict, enumDict)
				Case GetType(IdFieldDefinition)
					Return New IdFieldDefinitionEditor(DirectCast(field, IIdFieldDefinition), catDict)
				Case GetType(IntegerFieldDefinition)
					Return New IntegerFieldDefinitionEditor(DirectCast(field, IIntegerFieldDefinition), catDict)
				Case GetType(ModifiedFieldDefinition)
					Return New ModifiedFieldDefinitionEditor(DirectCast(field, IModifiedFieldDefinition), catDict)
				Case GetType(PictureFieldDefinition)
					Return New PictureFieldDefinitionEditor(DirectCast(field, IPictureFieldDefinition), catDict)
				Case GetType(StringFieldDefinition)
					Return New StringFieldDefinitionEditor(DirectCast(field, IStringFieldDefinition), catDict)
				Case GetType(TextFieldDefinition)
					Return New TextFieldDefinitionEditor(DirectCast(field, ITextFieldDefinition), catDict)
			    Case GetType(AnniversaryFieldDefinition)
			        Return New AnniversaryFieldDefinitionEditor(DirectCast(field, IAnniversaryFieldDefinition), catDict, fieldDict)
			    Case Else
					' Any type without a case stops here. For example, an unlisted type named
					' FooFieldDefinition gives the message "Field type not implemented
					' 'FooFieldDefinition'".
					Throw New SelectCaseNotImplementedException(String.Format("Field type not implemented '{0}'", fieldType.Name))
			End Select
		End Function
	End Class


End Namespace
