Imports LanviRio.Domain.FieldDefinition

Namespace Conditions.Operators
	''' <summary>
	''' One interface per field type. A field definition names its interface through
	''' OperatorBaseTypeAttribute, and OperatorFactory offers every operator class that implements it.
	''' </summary>
	Public Interface IBooleanOperator
		Inherits IOperator
	End Interface

	Public Interface IColorOperator
		Inherits IOperator
	End Interface

	Public Interface IDateOperator
		Inherits IOperator
	End Interface

	Public Interface IDoubleOperator
		Inherits IOperator
	End Interface

	Public Interface IIntegerOperator
		Inherits IOperator
	End Interface

	Public Interface IPictureOperator
		Inherits IOperator
	End Interface

	Public Interface IStringOperator
		Inherits IOperator
	End Interface

	Public Interface ITimeOperator
		Inherits IOperator
	End Interface

	''' <summary>
	''' Enum operators take their selectable values from the field's enum list.
	''' </summary>
	Public Interface IEnumOperator
		Inherits IOperator

		Sub InitializeEnumValues(field As EnumFieldDefinition)
	End Interface

	''' <summary>
	''' Operators on the tags of an entity rather than on a field.
	''' </summary>
	Public Interface ITagOperator
		Inherits IOperator

		ReadOnly Property Tags As IEntityCollection(Of Tag.Tag)
	End Interface
End Namespace
