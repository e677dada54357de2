Imports System.Xml
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' One column of an entity list: a field with an order Id and a width, compared by its field.
''' </summary>
Public Class EntityListColumnInfo
	Inherits DirtyBase
	Implements IEntityListColumnInfoData

	Public Event WidthChanged As WidthChangedEventHandler

	Public Delegate Sub WidthChangedEventHandler(sender As Object, e As EventArgs)

	Public ReadOnly Property Id As Integer Implements IEntityListColumnInfoData.Id
	Public ReadOnly Property Field As IBaseFieldDefinition Implements IEntityListColumnInfoData.Field

	''' <value>The width.</value>
	Public Property Width As Integer Implements IEntityListColumnInfoData.Width
		Get
			Return _width
		End Get
		Set(value As Integer)
			_width = value
			' Raised on every assignment, even to the same value. Width does not call
			' MarkDirty or OnPropertyChanged.
			RaiseEvent WidthChanged(Me, New EventArgs())
		End Set
	End Property
	''' <summary>
	''' Default width used by the field-only constructor, which also leaves Id at 0.
	''' </summary>
	Private _width As Integer = 200

	Public Sub New(field As IBaseFieldDefinition)
		_Field = field
	End Sub
	Public Sub New(id As Integer, field As IBaseFieldDefinition, width As Integer)
		_Id = id
		_Field = field
		_width = width
	End Sub
	Public Sub New(n As XmlNode, fields As IEnumerable(Of IBaseFieldDefinition))
		' CInt throws on attribute text that is not numeric.
		_Id = CInt(XmlHelper.GetAttributeValue(n, CONST_ÒRDER))
		Dim FieldId = CInt(XmlHelper.GetAttributeValue(n, CONST_FIELD_ID))
		' Single needs exactly one field with the stored id. No match, or several, throws
		' InvalidOperationException.
		_Field = fields.Single(Function(x) x.Id = FieldId)
		_width = CInt(XmlHelper.GetAttributeValue(n, "Width"))
	End Sub

	Public Overrides Function GetHashCode() As Integer
		Return System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(Me.Field)
	End Function

	Public Overloads Function Equals(other As EntityListColumnInfo) As Boolean
		' Two columns are equal when they are the same instance, or share the same runtime
		' type and the same Field reference, whatever their Id or Width.
		If Me IsNot Nothing And other IsNot Nothing AndAlso Me.GetType().Equals(other.GetType()) Then
			If Me Is other Then Return True
			Return (Me.Field Is other.Field)
		End If
		Return False
	End Function
	Public Overrides Function Equals(Obj As Object) As Boolean
		Return Equals(TryCast(Obj, EntityListColumnInfo))
	End Function
	Public Shared Operator =(lhs As EntityListColumnInfo, rhs As EntityListColumnInfo) As Boolean
		' Object.Equals handles Nothing on either side before calling the overridden Equals,
		' so Nothing = Nothing is True.
		Return [Object].Equals(lhs, rhs)
	End Operator
	Public Shared Operator <>(lhs As EntityListColumnInfo, rhs As EntityListColumnInfo) As Boolean
		Return Not [Object].Equals(lhs, rhs)
	End Operator

End Class
