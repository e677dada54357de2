Imports System.ComponentModel
Imports System.Globalization

Imports LanviRio.Common.Language

Namespace UIEditor

''' <summary>
''' Represents a <see cref="TypeConverter" /> for <see cref="EnumKeyContainer" />.
''' </summary>
Public Class EnumListTypeConverter
    Inherits TypeConverter


    ''' <inheritdoc />
    Public Overrides Function ConvertTo(
        ByVal context As ITypeDescriptorContext,
        ByVal culture As CultureInfo,
        ByVal value As Object,
        ByVal destinationType As Type) As Object

        ' Only conversion to String is handled here; every other target type goes to the base
        ' TypeConverter.
        If destinationType Is GetType(String) Then
            ' value must be an EnumKeyContainer, because CType throws for any other type.
            Dim v = CType(value, EnumKeyContainer)
            ' The property grid shows the container's display text instead of its type name.
            Return v.ToDisplayString()
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If

    End Function

End Class

End Namespace
