Imports System.ComponentModel

Namespace UIEditor
''' <summary>
''' Shows TimeOnly values as long-time text, and declares standard values both supported and
''' exclusive.
''' </summary>
Public Class TimeOnlyTypeConverter
	Inherits TypeConverter

	Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
		Return True
	End Function

	Public Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
		Return True
	End Function

	Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
		If destinationType = GetType(System.String) Then
			Dim myTimeOnly As TimeOnly = DirectCast(value, TimeOnly)
			' ToLongTimeString follows the current culture, for example 14:05:09 under a 24-hour
			' culture.
			Return myTimeOnly.ToLongTimeString()
		Else
			Return MyBase.ConvertTo(context, culture, value, destinationType)
		End If
	End Function
End Class
End Namespace
