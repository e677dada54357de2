Imports LanviRio.Common
Imports LanviRio.Import.Sqlite.My.Resources
Imports LanviRio.Domain
Imports LanviRio.DAL.SQLite

''' <summary>
''' Entry point for the import, shown under a name, description, category and image taken from the
''' resources. Import runs SqliteToDataset, which shows the settings and loading dialogs. It then
''' hands the loaded table and its source info to the shared FrmImport screen.
''' </summary>
Public Class SqliteImport
    Implements Interfaces.IImportDynamicEntities

    Public ReadOnly Property Name As String Implements Interfaces.IImportBase.Name
        Get
            Return LangResource.SQLiteDatabaseImport
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Interfaces.IImportDynamicEntities.Description
        Get
            Return LangResource.ImportDataFromASQLiteDatabase
        End Get
    End Property

    Public ReadOnly Property Category As String Implements Interfaces.IImportBase.Category
        Get
            Return LangResource.Database
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements Interfaces.IImportBase.Image
        Get
            Return My.Resources.BitmapResource.import_sqlite
        End Get
    End Property

    Public Sub Import(manifest As Domain.Manifest.IManifest) Implements Interfaces.IImportDynamicEntities.Import
        Dim importer As New SqliteToDataset(manifest)

        Using dt = importer.GetDatatableFromSqliteFile()
            ' Nothing means the user cancelled the settings dialog or loading produced no table,
            ' so no import screen opens.
            If dt IsNot Nothing Then
                Using frm As New FrmImport(manifest, dt, importer.Info.Path)
                    frm.ShowDialog()
                End Using
                ' The rows are cleared once the import screen closes, and the Using block then
                ' disposes the table.
                dt.Clear()
            End If
        End Using
    End Sub
End Class
