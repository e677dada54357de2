''' <summary>
''' Exposes label sheet printing through IPrintDynamicEntities; the four properties only return
''' resource strings and an image, while all the work happens in the Print overloads.
''' </summary>
Public Class LabelPrinting
    Implements Printing.Interfaces.IPrintDynamicEntities
    Public ReadOnly Property Category As String Implements Printing.Interfaces.IPrintDynamicEntities.Category
        Get
            Return LanviRio.Common.Language.My.Resources.LangResource.Reporting
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Printing.Interfaces.IPrintDynamicEntities.Description
        Get
            Return LanviRio.Common.Language.My.Resources.LangResource.PrintMultipleEntitiesOnLabelSheets
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements Printing.Interfaces.IPrintDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.tag_hash
        End Get
    End Property

    Public ReadOnly Property Name As String Implements Printing.Interfaces.IPrintDynamicEntities.Name
        Get
            Return LanviRio.Common.Language.My.Resources.LangResource.LabelSheet
        End Get
    End Property

    Public Sub Print(manifest As Domain.Manifest.IManifest, entsProvider As Domain.EntitiesProvider, columns As Domain.EntityListColumnCollectionStatic) Implements Printing.Interfaces.IPrintDynamicEntities.Print
        ' Passes presetId 0, which fails the presetId > 0 test below, so this overload always ends
        ' in the browser dialog.
        Print(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Print(manifest As Domain.Manifest.IManifest, entsProvider As Domain.EntitiesProvider, columns As Domain.EntityListColumnCollectionStatic, presetId As Integer) Implements Printing.Interfaces.IPrintDynamicEntities.Print
        Dim directory As String = LabelBrowser.GetLabelsheetTemplatesDirectory
        ' If creating the folder fails, the error is shown and execution continues; printing is
        ' not aborted.
        If (Not IO.Directory.Exists(directory)) Then
            Try
                IO.Directory.CreateDirectory(directory)
            Catch ex As Exception
                MessageBox.Show(LanviRio.Common.Language.My.Resources.LangResource.UnableToCreateDirectoryForCustomLabelsheetTemplates & Environment.NewLine & directory & Environment.NewLine & Environment.NewLine & ex.Message, LanviRio.Common.Language.My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' Loading must finish before entsProvider.Entities is read, because both the preset path
        ' and the browser use that list; the modal dialog blocks until LoadEntities runs.
        If Not entsProvider.IsCompleted Then
            Using frmLoading As New UI.Components.FrmLoading(Sub() entsProvider.LoadEntities())
                frmLoading.ShowDialog()
            End Using
        End If
        ' Zero or negative ids skip the lookup. A found preset prints at once and returns, so the
        ' browser never opens; an id that is not found, say 7, shows an error naming 7 and then
        ' falls through to the browser.
        If presetId > 0 Then
            Dim preset As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet = DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(manifest).GetBy(presetId)
            If (preset IsNot Nothing) Then
                FrmEntityLabelSheetBrowser.PrintEntityLabelSheet(manifest, entsProvider.Entities, preset, False)
                Return
            Else
                MessageBox.Show(String.Format(LanviRio.Common.Language.My.Resources.LangResource.CouldNotFindEntitylabelsheetWithId0, presetId), LanviRio.Common.Language.My.Resources.LangResource.EntitylabelsheetNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        ' The Using block disposes the browser form after its modal dialog closes.
        Using frm As New FrmEntityLabelSheetBrowser(manifest, entsProvider.Entities, columns)
            frm.ShowDialog()
        End Using
    End Sub
End Class
