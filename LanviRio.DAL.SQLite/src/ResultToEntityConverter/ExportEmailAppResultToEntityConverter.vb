Imports System.Data.SQLite

Imports LanviRio.Domain.EntityProperty
Imports LanviRio.Domain.Entity
Imports System.ComponentModel
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailApp

Namespace ResultToEntityConverter


    ''' <summary>
    ''' Maps one row onto an e-mail app export setting, reading ten consecutive columns from Offset:
    ''' id, name, description, field id, mail-to type, address type, subject, body, addresses per
    ''' e-mail and modified date. The reader is never moved. The field id must exist in the
    ''' manifest's FieldIdDict, or NoNullAllowedException is thrown.
    ''' </summary>
    Public Class ExportEmailAppResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of ExportEmailApp)

        Public Property Manifest As IManifest
        Public Property Offset As Integer = 0

        Public Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As ExportEmailApp
            Dim row As New ExportEmailApp

            row.Id = GetInteger(dr, 0 + Offset)
            row.Name = GetString(dr, 1 + Offset)
            row.Description = GetString(dr, 2 + Offset)

            Dim foundField As Boolean = False
            ' A NULL field id reads as 0, so it passes only if 0 is a key in FieldIdDict.
            Dim FieldDefinitionId As Integer = GetInteger(dr, 3 + Offset)
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(FieldDefinitionId) Then
                row.Field = Manifest.EntityDefinition.FieldIdDict(FieldDefinitionId)
                foundField = True
            End If
            If Not foundField Then
                Throw New NoNullAllowedException("Field ID was not found in manifest")
            End If

            row.MailToType = GetInteger(dr, 4 + Offset)
            ' Cast without a range check, so any stored integer is accepted.
            row.AddressType = CType(GetInteger(dr, 5 + Offset), ExportEmailApp.EmailAddressTypeEnum)
            row.Subject = GetString(dr, 6 + Offset)
            row.Body = GetString(dr, 7 + Offset)
            ' NULL becomes 0.
            row.AddressesPerEmail = GetInteger(dr, 8 + Offset)
            row.Modified = GetDate(dr, 9 + Offset)

            row.MarkClean()
            Return row
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As ExportEmailApp) As ExportEmailApp
            Throw New NotImplementedException
        End Function

    End Class

End Namespace
