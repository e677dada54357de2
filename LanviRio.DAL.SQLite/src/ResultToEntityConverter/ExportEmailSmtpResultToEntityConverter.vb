Imports System.Data.SQLite

Imports LanviRio.Domain.EntityProperty
Imports LanviRio.Domain.Entity
Imports System.ComponentModel
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp

Namespace ResultToEntityConverter


    ''' <summary>
    ''' Maps one row onto an SMTP e-mail export setting, reading sixteen consecutive columns from
    ''' Offset, and the reader is never moved. Columns 8 and 9 hold field ids for the recipient
    ''' display name and e-mail address. Each is looked up in the manifest's FieldIdDict, and each
    ''' missing one throws NoNullAllowedException naming which field failed. NULL text columns
    ''' become Nothing, NULL numbers become 0, and NULL flags become False.
    ''' </summary>
    Public Class ExportEmailSmtpResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of ExportEmailSmtp)

        Public Property Manifest As IManifest
        Public Property Offset As Integer = 0

        Public Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As ExportEmailSmtp
            Dim row As New ExportEmailSmtp

            row.Id = GetInteger(dr, 0 + Offset)
            row.Name = GetString(dr, 1 + Offset)
            row.Description = GetString(dr, 2 + Offset)
            row.Subject = GetString(dr, 3 + Offset)
            row.HtmlBodyTemplatePath = GetString(dr, 4 + Offset)
            row.TextBodyTemplatePath = GetString(dr, 5 + Offset)
            row.FromDisplayName = GetString(dr, 6 + Offset)
            row.FromEmailAddress = GetString(dr, 7 + Offset)

            Dim foundField As Boolean = False
            ' A NULL id reads as 0, so it fails unless 0 is a key in FieldIdDict.
            Dim fieldDefinitionIdToDisplayName As Integer = GetInteger(dr, 8 + Offset)
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldDefinitionIdToDisplayName) Then
                row.ToDisplayName = Manifest.EntityDefinition.FieldIdDict(fieldDefinitionIdToDisplayName)
                foundField = True
            End If
            If Not foundField Then
                Throw New NoNullAllowedException("ToDisplayName field ID was not found in manifest")
            End If

            ' Reset so the second check does not pass on the first lookup's result.
            foundField = False
            Dim FieldDefinitionIdToEmailAddressField As Integer = GetInteger(dr, 9 + Offset)
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(FieldDefinitionIdToEmailAddressField) Then
                row.ToEmailAddressField = Manifest.EntityDefinition.FieldIdDict(FieldDefinitionIdToEmailAddressField)
                foundField = True
            End If
            If Not foundField Then
                Throw New NoNullAllowedException("ToEmailAddressField field ID was not found in manifest")
            End If

            ' Cast without a range check, so any stored integer is accepted.
            row.ToMailToType = CType(GetInteger(dr, 10 + Offset), ExportEmailSmtp.EmailAddressTypeEnum)
            row.SmtpServerAddress = GetString(dr, 11 + Offset)
            ' A NULL port reads as 0.
            row.SmtpServerPort = GetInteger(dr, 12 + Offset)
            row.SmtpUseSsl = GetBoolean(dr, 13 + Offset)
            row.SmtpUsername = GetString(dr, 14 + Offset)
            ' With Offset 0, this is the last column read, column 15.
            row.Modified = GetDate(dr, 15 + Offset)

            row.MarkClean()
            Return row
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As ExportEmailSmtp) As ExportEmailSmtp
            Throw New NotImplementedException
        End Function

    End Class

End Namespace
