Imports LanviRio.Domain
Imports LanviRio.Export.Interfaces
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL
Imports LanviRio.UI.Components
Imports LanviRio.Export.MassEmail.My.Resources

''' <summary>
''' Plugs mass e-mail into the dynamic-entity export interface, with its category, description, icon
''' and name all taken from resources. Both Export overloads end in the four-argument one, which
''' first makes sure the entity provider has finished loading, blocking behind a modal loading form.
''' After that the entities go either to a stored e-mail application picked by id, or to the
''' template browser. The browser is also the fallback when a preset lookup fails.
''' </summary>
Public Class MassMailExport
    Implements IExportDynamicEntities

#Region "IExportDynamicEntities"

    Public ReadOnly Property Category As String Implements IExportDynamicEntities.Category
        Get
            Return LangResource.Email
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IExportDynamicEntities.Description
        Get
            Return LangResource.MassEmailMultipleEntities
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IExportDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.emails_stack
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IExportDynamicEntities.Name
        Get
            Return LangResource.MassEmail
        End Get
    End Property

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic) Implements IExportDynamicEntities.Export
        ' Passing 0 as the preset id fails the positive check below, so this overload always opens
        ' the browser.
        Export(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer) Implements IExportDynamicEntities.Export
        ' Loading comes first because both the preset run and the browser read
        ' entsProvider.Entities.
        If Not entsProvider.IsCompleted Then
            Using frmLoading As New FrmLoading(Sub() entsProvider.LoadEntities())
                frmLoading.ShowDialog()
            End Using
        End If

        ' Zero or negative ids skip the repository lookup entirely.
        If presetId > 0 Then
            Dim exportApp = Factory.GetExportEmailAppRepositoryInstance(manifest).GetBy(presetId)

            If exportApp IsNot Nothing Then
                ' The early Return keeps the browser from also opening after a preset run.
                FrmEmailAppDesigner.StartExport(manifest, exportApp, entsProvider.Entities)
                Return
            End If

            ' Control then falls through to the browser, so for preset 7 missing the user sees the
            ' error naming 7, then the browser.
            MessageBox.Show(String.Format(LangResource.CouldNotFindEmailApplicationWithId0, presetId), LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Using frm As New FrmEmailAppBrowser(manifest, entsProvider.Entities)
            frm.ShowDialog()
        End Using
    End Sub

#End Region

End Class
