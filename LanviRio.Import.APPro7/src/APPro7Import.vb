Imports LanviRio.Common
Imports LanviRio.DAL.SQLite
Imports LanviRio.Import.APPro7.My.Resources
Imports LanviRio.UI.Components

''' <summary>
''' Entry point of the APPro7 import, shown under a name, description, category and image taken
''' from the resources. Import asks for the address book file and the kind of data, checks that the
''' file is an APPro7 database, reads the rows through LanviRio.DAL.SQLite's ImportAppro7Controller while FrmLoading
''' is shown and hands the table to the mapping form; a file that fails the check or can't be read
''' shows its validation result instead.
''' </summary>
Public Class APPro7Import
    Implements Interfaces.IImportDynamicEntities

    Public ReadOnly Property Name As String Implements Interfaces.IImportBase.Name
        Get
            Return LangResource.APPro7Import
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Interfaces.IImportBase.Description
        Get
            Return LangResource.ImportDataFromAnAPPro7Database
        End Get
    End Property

    Public ReadOnly Property Category As String Implements Interfaces.IImportBase.Category
        Get
            Return LangResource.Database
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements Interfaces.IImportBase.Image
        Get
            Return My.Resources.BitmapResource.import_appro7
        End Get
    End Property

    Public Sub Import(manifest As Domain.Manifest.IManifest) Implements Interfaces.IImportDynamicEntities.Import
        Dim info As APPro7ImportInfo
        Using frmInfo As New FrmSettings(manifest)
            If frmInfo.ShowDialog() <> DialogResult.OK Then Return
            info = frmInfo.Info
        End Using

        Dim controller As New ImportAppro7Controller(info.Path, info.ImportType)
        Dim dt As DataTable = Nothing
        Using frm As New FrmLoading(Sub()
                                        If controller.IsValidAppro7Database() Then dt = controller.GetDatatable()
                                    End Sub)
            frm.ShowDialog()
        End Using

        If dt Is Nothing Then
            Using frm As New FrmValidationResults(controller.ValidationResult, info.Path, LangResource.APPro7ImportError)
                frm.ShowDialog()
            End Using
            Return
        End If

        Using dt
            Using frm As New FrmImport(manifest, dt, info.Path)
                frm.ShowDialog()
            End Using
            dt.Clear()
        End Using
    End Sub
End Class
