Imports LanviRio.Common.Language
Imports LanviRio.Export.Excel.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Export.Interfaces
Imports LanviRio.Plugin
Imports LanviRio.UI.Components
Imports LanviRio.Common
Imports LanviRio.DAL

''' <summary>
''' Plugin entry for the Excel export, which describes itself with a localized name,
''' description, category and icon. Both Export overloads first make sure the entity provider
''' has finished loading. They then either run a saved table preset directly or open the table
''' browser, where the user picks or designs a table.
''' </summary>
Public Class ExcelExport
    Implements IExportDynamicEntities

    Public ReadOnly Property Name As String Implements IExportDynamicEntities.Name
        Get
            Return LangResource.ExcelFile
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IExportDynamicEntities.Description
        Get
            Return LangResource.ExportMultipleEntitiesToOneExcelFile
        End Get
    End Property

    Public ReadOnly Property Category As String Implements IExportDynamicEntities.Category
        Get
            Return LangResource.Spreadsheet
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IExportDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.page_excel
        End Get
    End Property

    Public Sub Export(manifest As Manifest.IManifest,
                      entsProvider As EntitiesProvider,
                      columns As EntityListColumnCollectionStatic) Implements IEntityExport.Export

        ' A preset id of 0 skips the preset lookup, so this overload always opens the table
        ' browser.
        Me.Export(manifest, entsProvider, columns, 0)
    End Sub


    Public Sub Export(manifest As Manifest.IManifest,
                      entsProvider As EntitiesProvider,
                      columns As EntityListColumnCollectionStatic,
                      presetId As Int32) Implements IExportDynamicEntities.Export

        If Not entsProvider.IsCompleted Then
            ' The entities are loaded behind a modal loading form, so the list is complete
            ' before any export code reads it.
            Using f As FrmLoading = New FrmLoading(Sub() entsProvider.LoadEntities())
                f.ShowDialog()
            End Using
        End If

        ' A preset that is found starts the export at once and returns. A missing preset shows
        ' an error and then falls through to the browser, so the user can still export.
        If presetId > 0 Then
            Dim table = Factory.GetExportExcelEntityTableRepositoryInstance(manifest).GetBy(presetId)
            If table IsNot Nothing Then
                FrmExcelTableDesigner.StartExport(manifest, table, entsProvider.Entities)
                Exit Sub
            Else
                MessageBox.Show(String.Format(LangResource.CouldNotFindTableWithId0, presetId), LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        Using frm = New FrmExcelTableBrowser(manifest, entsProvider.Entities, columns)
            frm.ShowDialog()
        End Using

    End Sub

End Class
