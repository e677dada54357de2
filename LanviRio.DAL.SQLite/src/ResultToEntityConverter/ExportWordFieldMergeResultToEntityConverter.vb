Imports System.Data.SQLite
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Maps a single row into document merge settings: a template path, a save format, and whether
    ''' to open the result or use a temporary path. Unlike the layout converters, it needs no
    ''' manifest lookup and reads no extra rows.
    ''' </summary>
    Public Class ExportWordFieldMergeResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of ExportWordFieldMerge)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Added to each of the eight field indexes, so these settings can be read from a wider
        ''' joined row.
        ''' </summary>
        Public Property Offset As Integer = 0

        Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As ExportWordFieldMerge
            Dim ent As New ExportWordFieldMerge
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ent.Description = GetString(dr, 2 + Me.Offset)
            ent.TemplatePath = GetString(dr, 3 + Me.Offset)
            ' The save format is kept as the raw integer from the field; no range check happens
            ' here.
            ent.SaveAsType = GetInteger(dr, 4 + Me.Offset)
            ent.OpenAfterExport = GetBoolean(dr, 5 + Me.Offset)
            ent.UseTempPath = GetBoolean(dr, 6 + Me.Offset)
            ent.Modified = GetDate(dr, 7 + Me.Offset)
            ' Clearing the dirty state makes the newly loaded settings compare as unchanged.
            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As ExportWordFieldMerge) As ExportWordFieldMerge
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
