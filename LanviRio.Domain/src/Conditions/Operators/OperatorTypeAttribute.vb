Namespace Conditions.Operators
	''' <summary>
	''' Placed on the SQL handler methods of the DALs' BaseFilterToQuery: names the property type
	''' (FieldProperty or TagProperty) and the operator types the method translates.
	''' </summary>
	<AttributeUsage(AttributeTargets.Method, AllowMultiple:=False, Inherited:=True)>
	Public Class OperatorTypeAttribute
		Inherits System.Attribute

		Public Sub New(fieldType As Type, ParamArray operatorTypes As Type())
			_FieldType = fieldType
			_OperatorTypes = operatorTypes
		End Sub

		Public ReadOnly Property FieldType As Type

		Public ReadOnly Property OperatorTypes As Type()
	End Class
End Namespace
