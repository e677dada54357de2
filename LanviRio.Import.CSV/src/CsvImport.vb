Imports LanviRio.Import.CSV.My.Resources
Imports LanviRio.UI.Components

''' <summary>
''' Entry point of the CSV import, shown under a name, description, category and image taken from
''' the resources. Import asks for the file and its settings, reads it with CsvToDataset and hands
''' the table to the CSV mapping form FrmImport; a file that could not be read shows its
''' validation result instead.
''' </summary>
Public Class CsvImport
    Implements Interfaces.IImportDynamicEntities

    Public ReadOnly Property Name As String Implements Interfaces.IImportBase.Name
        Get
            Return LangResource.CSVFileImport
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Interfaces.IImportBase.Description
        Get
            Return LangResource.ImportDataFromACSVFile
        End Get
    End Property

    Public ReadOnly Property Category As String Implements Interfaces.IImportBase.Category
        Get
            Return LangResource.File
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements Interfaces.IImportBase.Image
        Get
            Return My.Resources.BitmapResource.import_csv
        End Get
    End Property

    Public Sub Import(manifest As Domain.Manifest.IManifest) Implements Interfaces.IImportDynamicEntities.Import
        Dim converter As New CsvToDataset(manifest)

        Using dt = converter.GetDatatableFromCsvFile()
            If dt IsNot Nothing Then
                Using frm As New FrmImport(manifest, dt, converter.Info, converter.ValidationResult)
                    frm.ShowDialog()
                End Using
                dt.Clear()
            ElseIf converter.ValidationResult IsNot Nothing Then
                Using frm As New FrmValidationResults(converter.ValidationResult, converter.Info.Path, LangResource.CsvImport)
                    frm.ShowDialog()
                End Using
            End If
        End Using
    End Sub
End Class
