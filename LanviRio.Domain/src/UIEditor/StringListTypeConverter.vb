Imports LanviRio.Common.Extensions
Imports System.ComponentModel
Imports System.Globalization
Imports System.Text

Namespace UIEditor
''' <summary>
''' Shows a string list in a property grid as one text with entries joined by semicolons; other
''' target types go to the base converter.
''' </summary>
Public Class StringListTypeConverter
	Inherits TypeConverter

	Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
		If destinationType = GetType(System.String) Then
			Dim builder As New StringBuilder
			Dim typedValue As IEnumerable(Of System.String) = DirectCast(value, IEnumerable(Of System.String))

			' The separator goes before every element except the first, so a, b, c gives "a;b;c"
			' and an empty list gives an empty string.
			Dim isFirstElement As Boolean = True
			For Each element As String In typedValue
				If Not isFirstElement Then
					builder.Append(";"c)
				End If

				builder.Append(element)

				isFirstElement = False
			Next

			Return builder.ToString
		Else
			Return MyBase.ConvertTo(context, culture, value, destinationType)
		End If
	End Function
End Class
End Namespace
