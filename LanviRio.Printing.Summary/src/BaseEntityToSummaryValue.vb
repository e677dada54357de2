Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Gives the value of one field of an entity in the shape SummaryPrintDocument draws it: text as
''' a String, a colour as a Color, a picture as its Bitmap, or Nothing for an empty value. The
''' subclass that EntityToSummaryValueLoader emits reads the entity's property for a field id.
''' </summary>
Public MustInherit Class BaseEntityToSummaryValue

    ''' <summary>
    ''' The loader finds this signature through GetConstructor.
    ''' </summary>
    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest

    ''' <summary>
    ''' No field (for example no title field chosen) gives Nothing.
    ''' </summary>
    Public Function GetEntityValue(ent As DynamicEntityBase, field As IBaseFieldDefinition) As Object
        If field Is Nothing Then Return Nothing
        Return GetFieldValue(ent, field.Id)
    End Function

    ''' <summary>
    ''' Returns the formatted value of the property that carries fieldId, or Nothing when the
    ''' entity type has no such field.
    ''' </summary>
    Public MustOverride Function GetFieldValue(ent As DynamicEntityBase, fieldId As Integer) As Object

#Region "Printout Convert"

    Public Function FormatString(value As String) As Object
        Return value
    End Function

    Public Function FormatInteger(value As Integer) As Object
        Return value.ToString
    End Function

    Public Function FormatDouble(value As Double) As Object
        Return value.ToString
    End Function

    Public Function FormatDate(value As Date) As Object
        If value = Nothing Then Return Nothing
        Return value.ToShortDateString
    End Function

    Public Function FormatTime(value As TimeOnly) As Object
        If value = Nothing Then Return Nothing
        Return value.ToLongTimeString
    End Function

    Public Function FormatDateTime(value As Date) As Object
        If value = Nothing Then Return Nothing
        Return value.ToString(GlobalizationHelper.ShortDateTimePattern)
    End Function

    Public Function FormatBoolean(value As Boolean) As Object
        Return value.ToLocalizedString
    End Function

    Public Function FormatColor(value As Color) As Object
        Return value
    End Function

    ''' <summary>
    ''' The document draws only a Bitmap, so any other image kind is copied into one.
    ''' </summary>
    Public Function FormatPicture(value As Image) As Object
        If value Is Nothing OrElse TypeOf value Is Bitmap Then Return value
        Return New Bitmap(value)
    End Function

    Public Function FormatEnum(value As EnumFieldItem) As Object
        If value Is Nothing Then Return Nothing
        Return value.Value
    End Function

#End Region

End Class
