Imports System.Text.RegularExpressions
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Fills a label's template text for one entity: each placeholder %F&lt;field id&gt;% (as
''' FieldToPlaceHolderText writes it, matched in any letter case) becomes the entity's value of
''' that field as text. A placeholder of a field the entity type does not have stays as it is. The
''' subclass that EntityToPlaceholderReplaceLoader emits reads the entity's property for a field id.
''' </summary>
Public MustInherit Class BaseEntityToPlaceholderReplace

    Private Shared ReadOnly PlaceholderPattern As New Regex("%F(\d+)%", RegexOptions.IgnoreCase)

    ''' <summary>
    ''' The loader finds this signature through GetConstructor.
    ''' </summary>
    Public Sub New(manifest As IManifest, text As String)
        _Manifest = manifest
        _Text = text
    End Sub

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Text As String

    Public Shared Function FieldToPlaceHolderText(field As IBaseFieldDefinition) As String
        Return String.Format("%F{0}%", field.Id)
    End Function

    Public Function ReplacePlaceholders(ent As DynamicEntityBase) As String
        If Text Is Nothing Then Return String.Empty
        Return PlaceholderPattern.Replace(Text, Function(m As Match)
                                                    Dim value As String = GetFieldValue(ent, CInt(m.Groups(1).Value))
                                                    Return If(value, m.Value)
                                                End Function)
    End Function

    ''' <summary>
    ''' The field's value as text (empty when the entity holds none), or Nothing when the entity
    ''' type has no field with that id.
    ''' </summary>
    Public MustOverride Function GetFieldValue(ent As DynamicEntityBase, fieldId As Integer) As String

#Region "Printout Convert"

    Public Function FormatString(value As String) As String
        Return If(value, String.Empty)
    End Function

    Public Function FormatInteger(value As Integer) As String
        Return value.ToString
    End Function

    Public Function FormatDouble(value As Double) As String
        Return value.ToString
    End Function

    Public Function FormatDate(value As Date) As String
        If value = Nothing Then Return String.Empty
        Return value.ToShortDateString
    End Function

    Public Function FormatTime(value As TimeOnly) As String
        If value = Nothing Then Return String.Empty
        Return value.ToLongTimeString
    End Function

    Public Function FormatDateTime(value As Date) As String
        If value = Nothing Then Return String.Empty
        Return value.ToString(GlobalizationHelper.ShortDateTimePattern)
    End Function

    Public Function FormatBoolean(value As Boolean) As String
        Return value.ToLocalizedString
    End Function

    ''' <summary>
    ''' A label holds text only, so a colour is written as its HTML name or #RRGGBB code.
    ''' </summary>
    Public Function FormatColor(value As Color) As String
        If value.IsEmpty Then Return String.Empty
        Return ColorTranslator.ToHtml(value)
    End Function

    ''' <summary>
    ''' A label holds text only, so a picture gives no text.
    ''' </summary>
    Public Function FormatPicture(value As Image) As String
        Return String.Empty
    End Function

    Public Function FormatEnum(value As EnumFieldItem) As String
        If value Is Nothing Then Return String.Empty
        Return If(value.Value, String.Empty)
    End Function

#End Region

End Class
