Imports System.ComponentModel
Imports System.Globalization
Imports System.Collections.Generic

Namespace UIEditor

Public Class FieldDefinitionConverter
    Inherits TypeConverter

    ''' <summary>
    ''' Source of the field names; GetStandardValues offers none while it is Nothing, and
    ''' ConvertFrom requires it to be set.
    ''' </summary>
    Private _Manifest As Manifest.IManifest

    Public Property Manifest As Manifest.IManifest
        Get
            Return _Manifest
        End Get
        Set(value As Manifest.IManifest)
            _Manifest = value
        End Set
    End Property


    ' Indicates that a drop down list of standard values is offered
    Public Overrides Function GetStandardValuesSupported(
                             ByVal context As ITypeDescriptorContext) As Boolean
        ' True makes the property grid show a dropdown of the standard values.
        Return True
    End Function

    ' Preventing you from setting the value of the field to a 
    ' value other than those found in the list
    Public Overrides Function GetStandardValuesExclusive(
                             ByVal context As ITypeDescriptorContext) As Boolean
        ' True limits input to the listed names, so typed text cannot become a new value.
        Return True
    End Function

    ' Generate the standard values collection object. If the 
    ' Manifest is Nothing, just return the standard collection
    Public Overrides Function GetStandardValues(
                             ByVal context As ITypeDescriptorContext) _
                             As StandardValuesCollection
        ' With no manifest, the base implementation supplies the values, so no field names are
        ' offered.
        If Manifest Is Nothing Then
            Return MyBase.GetStandardValues(context)
        End If

        Dim items As New List(Of String)

        ' Names are listed in the order Fields returns them; if two fields share a name, it
        ' appears twice.
        For Each fd As FieldDefinition.IBaseFieldDefinition _
            In Manifest.EntityDefinition.Fields
            items.Add(fd.Name)
        Next

        Return New StandardValuesCollection(items)

    End Function


    Public Overrides Function CanConvertFrom(
                             ByVal context As ITypeDescriptorContext,
                             ByVal sourceType As Type) _
                             As Boolean
        ' Accepting strings lets a name picked from the dropdown be turned back into its field
        ' definition by ConvertFrom.
        If sourceType Is GetType(String) Then Return True
        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    ' Override CanConvertFrom and ConvertFrom allows greater
    ' flexibility when converting from string to object.
    Public Overrides Function ConvertFrom(
                             ByVal context As ITypeDescriptorContext,
                             ByVal culture As CultureInfo,
                             ByVal value As Object) _
                             As Object

        ' A string is matched against the field names; "Title" returns the first field whose Name
        ' equals "Title".
        If TypeOf (value) Is String Then
            For Each fd As FieldDefinition.IBaseFieldDefinition In Manifest.EntityDefinition.Fields
                If fd.Name = CStr(value) Then
                    Return fd
                End If
            Next
        End If

        ' Non-string values, and strings that match no field, go to the base ConvertFrom, which
        ' throws NotSupportedException.
        Return MyBase.ConvertFrom(context, culture, value)

    End Function

End Class


End Namespace
