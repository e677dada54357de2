Imports LanviRio.Export.Word.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.EntityListColumnCollectionStatic
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.Interfaces
Imports LanviRio.UI.Components
''' <summary>
''' Export plug-in that starts the Word field merge for the entities of a list. Export first
''' makes sure the entities are loaded. It then either runs a saved preset directly through
''' FrmFieldMergeDesigner.StartExport or shows FrmFieldMergeBrowser so the user can pick one. A
''' preset id that is not found is reported, and the browser opens instead.
''' </summary>
Public Class FieldMergeExport
    Implements IExportDynamicEntities

    Public ReadOnly Property Name As String Implements IExportDynamicEntities.Name
        Get
            Return LangResource.WordFieldMerge
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IExportDynamicEntities.Description
        Get
            Return LangResource.FillWordTemplateWithEntityData
        End Get
    End Property

    Public ReadOnly Property Category As String Implements IExportDynamicEntities.Category
        Get
            Return LangResource.Text
        End Get
    End Property

    Public ReadOnly Property Image As Drawing.Image Implements IExportDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.page_word
        End Get
    End Property

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic) Implements IExportDynamicEntities.Export
        ' A preset id of 0 means no preset, so this overload always opens the browser.
        Me.Export(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer) Implements IExportDynamicEntities.Export
        'Wait for the entities to load when it they are not (When entities are label and subreport fields are exported they need to wait to load)
        If entsProvider.IsCompleted = False Then
            ' Loading runs behind a modal loading form, so Entities() is complete before it is
            ' handed on.
            Using frm As New FrmLoading(Sub() entsProvider.LoadEntities())
                frm.ShowDialog()
            End Using
        End If
        'Start
        If presetId > 0 Then
            ' Looks up the preset by id. When it is found, the export starts at once and the
            ' browser is skipped.
            Dim legendRep As Domain.ExportWordFieldMerge.ExportWordFieldMerge = Factory.GetExportWordFieldMergeRepositoryInstance(manifest).GetBy(presetId)
            If legendRep IsNot Nothing Then
                FrmFieldMergeDesigner.StartExport(manifest, legendRep, entsProvider.Entities())
                Return
            End If
            ' When no preset has this id, the error is shown and execution falls through to
            ' the browser below.
            MessageBox.Show(String.Format(LangResource.CouldNotFindWordFieldMergeWithId0, presetId), LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Using parameterForm As New FrmFieldMergeBrowser(manifest, entsProvider.Entities())
            parameterForm.ShowDialog()
        End Using
    End Sub

End Class
