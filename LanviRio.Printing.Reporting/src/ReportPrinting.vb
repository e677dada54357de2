Imports LanviRio.Printing.Reporting.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Printing.Interfaces
Imports LanviRio.UI.Components
''' <summary>
''' This plug-in prints a list of entities as a table. The read-only properties supply the name,
''' category, description and icon shown for it, all taken from resources.
''' </summary>
Public Class ReportPrinting
    Implements IPrintDynamicEntities

    Public ReadOnly Property Description() As String _
        Implements IPrintDynamicEntities.Description
        Get
            Return LangResource.PrintMultipleEntitiesInATabularReport
        End Get
    End Property

    Public ReadOnly Property Category() As String _
        Implements IPrintDynamicEntities.Category
        Get
            Return LangResource.Reporting
        End Get
    End Property

    Public ReadOnly Property Name() As String _
        Implements IPrintDynamicEntities.Name
        Get
            Return LangResource.TabularReport
        End Get
    End Property

    Public ReadOnly Property Image() As System.Drawing.Image _
        Implements IPrintDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.table_print
        End Get
    End Property

    ''' <summary>
    ''' This overload passes presetId 0, which skips the preset lookup, so the report browser always
    ''' opens.
    ''' </summary>
    Public Sub Print(ByVal manifest As IManifest, ByVal entsProvider As EntitiesProvider, _
            ByVal columns As EntityListColumnCollectionStatic) _
        Implements IPrintDynamicEntities.Print
        Print(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Print(ByVal manifest As IManifest, ByVal entsProvider As EntitiesProvider, _
            ByVal columns As EntityListColumnCollectionStatic, ByVal presetId As Integer) _
        Implements IPrintDynamicEntities.Print

        ' The provider's entities are loaded behind a modal loading dialog first, so that both the
        ' preset path and the browser read a complete Entities list.
        If Not entsProvider.IsCompleted Then
            Using loader As New FrmLoading(AddressOf entsProvider.LoadEntities)
                loader.ShowDialog()
            End Using
        End If
        ' Only positive ids are treated as saved layouts, so 0 or a negative id goes straight to
        ' the browser.
        If presetId > 0 Then 'Print one of the presets
            Dim report As PrintEntityReport.PrintEntityReport = Factory.GetPrintEntityReportRepositoryInstance(manifest).GetBy(presetId)
            ' A layout that is found is printed at once, and the method returns without opening
            ' the browser. A layout that is missing shows an error naming the id and then falls
            ' through to the browser. For example, with presetId 7 missing, the message names 7
            ' and the browser opens.
            If Not report Is Nothing Then
                Dim dgvp As New DataGridViewPrint
                FrmReportDesigner.PrintReport(manifest, report, entsProvider.Entities, True, dgvp, Nothing, Nothing, False)
                Return
            Else
                MessageBox.Show(String.Format(LangResource.CouldNotFindReportWithId0, presetId), _
                    LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        'Show the Report Browser
        Using form As New FrmReportBrowser(manifest, entsProvider.Entities, columns)
            ' The browser is modal, and the Using block disposes it once the user closes it.
            form.ShowDialog()
        End Using
    End Sub

End Class
