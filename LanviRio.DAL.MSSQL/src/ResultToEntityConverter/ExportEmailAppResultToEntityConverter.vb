Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter
''' <summary>
''' Maps one row with columns Offset through Offset+9 to an ExportEmailApp, e.g. with Offset 4 Id
''' comes from column 4 and Modified from column 13.
''' </summary>
Public Class ExportEmailAppResultToEntityConverter
    Inherits BaseResultToEntityConverter(Of ExportEmailApp)

    Sub New(manifest As IManifest)
        MyBase.New()
        Me.Manifest = manifest
    End Sub

    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader) As ExportEmailApp
        Dim row = New ExportEmailApp

        row.Id = GetInteger(dr, 0 + Offset)

        row.Name = GetString(dr, 1 + Offset)
        row.Description = GetString(dr, 2 + Offset)

        Dim fieldAdded As Boolean = False
        ' A NULL field column reads as 0, and any id absent from the manifest's FieldIdDict throws
        ' NoNullAllowedException.
        Dim tmpFiled = GetInteger(dr, 3 + Offset)
        If Manifest.EntityDefinition.FieldIdDict.ContainsKey(tmpFiled) Then
            row.Field = Manifest.EntityDefinition.FieldIdDict(tmpFiled)
            fieldAdded = True
        End If
        If Not fieldAdded Then Throw New NoNullAllowedException("Field ID was not found in manifest")

        row.MailToType = GetInteger(dr, 4 + Offset)
        ' The stored integer is cast to EmailAddressTypeEnum without checking that it is a defined
        ' member.
        row.AddressType = CType(GetInteger(dr, 5 + Offset), ExportEmailApp.EmailAddressTypeEnum)
        row.Subject = GetString(dr, 6 + Offset)
        row.Body = GetString(dr, 7 + Offset)
        row.AddressesPerEmail = GetInteger(dr, 8 + Offset)

        row.Modified = GetDate(dr, 9 + Offset)

        ' Marked clean last so the property assignments above do not leave the new object dirty.
        row.MarkClean()
        Return row
    End Function

    ''' <summary>
    ''' Filling an existing instance is not supported and always throws.
    ''' </summary>
    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader, ent As ExportEmailApp) As ExportEmailApp
        Throw New NotImplementedException()
    End Function

    Property Manifest As IManifest
    ''' <summary>
    ''' Allows an offset to read values not from index 0,1,2... 
    ''' </summary>
    Public Property Offset As Integer = 0
End Class
End Namespace
