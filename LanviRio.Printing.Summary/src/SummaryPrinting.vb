Imports LanviRio.Printing.Summary.My.Resources
Imports LanviRio.DAL.Factory
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Printing.Interfaces
Imports LanviRio.UI.Components
Imports System.Windows.Forms

''' <summary>
''' Printing provider that supports printing each entity's summary page
''' </summary>
Public Class SummaryPrinting

    Implements IPrintDynamicEntities

#Region "Properties"

    ''' <summary>
    ''' Category, Description, Image and Name all come from resources and describe this provider
    ''' to the host.
    ''' </summary>
    Public ReadOnly Property Category As String Implements IPrintDynamicEntities.Category
        Get
            Return LangResource.Reporting
        End Get
    End Property

    Public ReadOnly Property Description As String Implements IPrintDynamicEntities.Description
        Get
            Return LangResource.PrintInduvidualSummaryOfEachEntity
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements IPrintDynamicEntities.Image
        Get
            Return My.Resources.BitmapResource.page_white_text_print
        End Get
    End Property

    Public ReadOnly Property Name As String Implements IPrintDynamicEntities.Name
        Get
            Return LangResource.Summary
        End Get
    End Property

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Passing 0 skips the preset lookup and goes straight to the summary browser.
    ''' </summary>
    Public Sub Print(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic) Implements IPrintDynamicEntities.Print
        Print(manifest, entsProvider, columns, 0)
    End Sub

    ''' <summary>
    ''' Prints with a specific PrintPreset
    ''' </summary>
    Public Sub Print(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer) Implements IPrintDynamicEntities.Print
        ' Entities must be fully loaded before they are handed on, so loading runs under a
        ' modal progress form.
        If Not entsProvider.IsCompleted Then
            Using frmLoad As New FrmLoading(Sub() entsProvider.LoadEntities())
                frmLoad.ShowDialog()
            End Using
        End If
        ' Only positive ids are looked up.
        If presetId > 0 Then
            Dim preset = GetPrintEntitySummaryRepositoryInstance(manifest).GetBy(presetId)
            If preset IsNot Nothing Then
                ' When the preset is found, it is printed directly and the browser is skipped.
                FrmSummaryDesigner.PrintSummary(manifest, entsProvider.Entities, preset, True, Nothing, Nothing, False)
                Exit Sub
            End If
            ' For an unknown id the error is shown, and control then falls through to the
            ' browser so the user can pick a layout instead.
            MessageBox.Show(String.Format(LangResource.CouldNotFindSummaryWithId0, presetId), LangResource.SummaryNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Using browser As New FrmSummaryBrowser(manifest, entsProvider.Entities, columns)
            browser.ShowDialog()
        End Using
    End Sub

#End Region 'Methods

End Class
