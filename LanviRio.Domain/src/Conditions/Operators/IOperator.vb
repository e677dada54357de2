Namespace Conditions.Operators
	''' <summary>
	''' Defines the operator of a condition: it says whether it depends on time, supplies display
	''' text for itself and its values, and can report that it is empty.
	''' </summary>
	Public Interface IOperator
		Inherits Dirty.IDirtyBase

		ReadOnly Property IsTimeDependant As Boolean

		Function GetValuesDisplayText() As String
		Function GetOperatorDisplayText() As String

		Function IsEmpty() As Boolean
	End Interface

	''' <summary>
	''' Date components, each tagged with a LocDescription of its own name.
	''' </summary>
	Public Enum DatePart
		<Domain.Attributes.LocDescription("Day")>
		[Day]

		<Domain.Attributes.LocDescription("Month")>
		[Month]

		<Domain.Attributes.LocDescription("Year")>
		[Year]
	End Enum

	''' <summary>
	''' Time components, tagged with a LocDescription in the same way as DatePart.
	''' </summary>
	Public Enum TimePart
		<Domain.Attributes.LocDescription("Hour")>
		[Hour]

		<Domain.Attributes.LocDescription("Minute")>
		[Minute]

		<Domain.Attributes.LocDescription("Second")>
		Second
	End Enum
End Namespace
