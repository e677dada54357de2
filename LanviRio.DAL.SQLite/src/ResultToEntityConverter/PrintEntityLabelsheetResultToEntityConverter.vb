Imports System.Data.SQLite
Imports System.Drawing
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Converts one row into a label printing setup. It covers printer and paper, text and its
    ''' alignment, a sort field resolved through the manifest, and the physical label sheet geometry
    ''' in fields 14 to 24.
    ''' </summary>
    Public Class PrintEntityLabelsheetResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of PrintEntityLabelSheet)

        Public Property Manifest As IManifest
        ''' <summary>
        ''' Added to every field index, so the 26 fields can start partway into a wider joined row.
        ''' </summary>
        Public Property Offset As Integer = 0

        Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As PrintEntityLabelSheet
            Dim ent As New PrintEntityLabelSheet
            ent.Id = GetInteger(dr, 0 + Me.Offset)
            ent.Name = GetString(dr, 1 + Me.Offset)
            ent.Description = GetString(dr, 2 + Me.Offset)
            ent.IsPrinterConfigured = GetBoolean(dr, 3 + Me.Offset)
            ent.PrinterName = GetString(dr, 4 + Me.Offset)
            ent.PaperName = GetString(dr, 5 + Me.Offset)
            ent.FontRaw = GetString(dr, 6 + Me.Offset)
            ent.CopiesPerLabel = GetInteger(dr, 7 + Me.Offset)
            ent.Text = GetString(dr, 8 + Me.Offset)
            Dim horizontalAlignment As StringAlignment
            ' Alignment is stored as an integer. It is turned into text and parsed as a
            ' StringAlignment. If parsing fails, the property keeps whatever value the new entity
            ' already had.
            If [Enum].TryParse(Of StringAlignment)(CStr(GetInteger(dr, 9 + Me.Offset)), horizontalAlignment) Then
                ent.TextHorizontalAlignment = horizontalAlignment
            End If
            Dim verticalAlignment As StringAlignment
            If [Enum].TryParse(Of StringAlignment)(CStr(GetInteger(dr, 10 + Me.Offset)), verticalAlignment) Then
                ent.TextVerticalAlignment = verticalAlignment
            End If
            ent.TextSizeToFit = GetBoolean(dr, 11 + Me.Offset)
            ent.SortOrder = GetInteger(dr, 12 + Me.Offset)

            Dim foundField As Boolean = False
            Dim sortFieldId As Integer = GetInteger(dr, 13 + Me.Offset)
            ' An unknown sort field id throws, so a setup whose sort field is no longer in the
            ' manifest cannot be loaded.
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(sortFieldId) Then
                ent.SortField = Manifest.EntityDefinition.FieldIdDict(sortFieldId)
                foundField = True
            End If
            If Not foundField Then
                Throw New NoNullAllowedException("Sort Field ID was not found in manifest")
            End If

            'Print label sheet object
            ent.LabelSheet = New LabelSheet()
            ent.LabelSheet.Name = GetString(dr, 14 + Me.Offset)
            ent.LabelSheet.Category = GetString(dr, 15 + Me.Offset)
            ent.LabelSheet.Rows = GetInteger(dr, 16 + Me.Offset)
            ent.LabelSheet.Columns = GetInteger(dr, 17 + Me.Offset)
            ' The label size takes its width from field 18 and its height from field 19. The zero
            ' point below takes X from field 22 and Y from field 23.
            ent.LabelSheet.LabelSize = New Size(GetInteger(dr, 18 + Me.Offset), GetInteger(dr, 19 + Me.Offset))
            ent.LabelSheet.LabelRowSpacing = GetInteger(dr, 20 + Me.Offset)
            ent.LabelSheet.LabelColumnSpacing = GetInteger(dr, 21 + Me.Offset)
            ent.LabelSheet.ZeroPointTopLeft = New Point(GetInteger(dr, 22 + Me.Offset), GetInteger(dr, 23 + Me.Offset))
            ent.LabelSheet.Landscape = GetBoolean(dr, 24 + Me.Offset)

            ' The modified date comes last, in field 25, after all the sheet fields.
            ent.Modified = GetDate(dr, 25 + Me.Offset)
            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As PrintEntityLabelSheet) As PrintEntityLabelSheet
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
