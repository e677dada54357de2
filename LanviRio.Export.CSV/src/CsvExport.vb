Imports LanviRio.Export.CSV.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.Interfaces
Imports LanviRio.UI.Components
Imports LanviRio.DAL

''' <summary>
''' The CSV export plug-in: runs a stored table preset directly, or opens the table browser on the
''' loaded entities.
''' </summary>
Public Class CsvExport
    Implements IExportDynamicEntities

    Public ReadOnly Property Name As String Implements IExportDynamicEntities.Name
        Get
            Return LangResource.CsvFile
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IExportDynamicEntities.Description
        Get
            Return LangResource.ExportMultipleEntitiesToOneCsvFile
        End Get
    End Property

    Public ReadOnly Property Category As String Implements IExportDynamicEntities.Category
        Get
            Return LangResource.Spreadsheet
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IExportDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.page_white_code
        End Get
    End Property

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic) Implements IEntityExport.Export
        ' Preset id 0 is never looked up, so this overload opens the browser.
        Me.Export(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer) Implements IExportDynamicEntities.Export
        If Not entsProvider.IsCompleted Then
            Using f As New FrmLoading(Sub() entsProvider.LoadEntities())
                f.ShowDialog()
            End Using
        End If

        ' A found preset is exported at once; a missing one is reported and the browser opens.
        If presetId > 0 Then
            Dim table = Factory.GetExportCsvEntityTableRepositoryInstance(manifest).GetBy(presetId)
            If table IsNot Nothing Then
                FrmCsvTableDesigner.StartExport(manifest, table, entsProvider.Entities)
                Return
            End If
            MessageBox.Show(String.Format(LangResource.CouldNotFindTableWithId0, presetId), LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Using frm As New FrmCsvTableBrowser(manifest, entsProvider.Entities, columns)
            frm.ShowDialog()
        End Using
    End Sub

End Class
