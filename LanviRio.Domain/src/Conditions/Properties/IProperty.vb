Imports LanviRio.Domain.Conditions.Operators

Namespace Conditions.Properties
	''' <summary>
	''' Defines one filter condition on an entity field, with a replaceable operator, display texts
	''' for field, operator and values, an operator check, an emptiness test and dirty tracking.
	''' </summary>
	Public Interface IProperty
		Inherits Dirty.IDirtyBase

		Property [Operator] As IOperator
		ReadOnly Property EntityFieldId As Integer

		Function DisplayField() As String
		Function DisplayOperator() As String
		Function DisplayValues() As String

		Sub ValidateOperator()

		Function IsEmpty() As Boolean
	End Interface
End Namespace
