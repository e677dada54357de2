Imports LanviRio.Common
Imports LanviRio.Common.Extern
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Manifest
Imports LanviRio.Import

''' <summary>
''' Shows a delimited-text file as a column-mapping form built on FrmDatasetMapping. The constructor
''' takes a table that has already been converted, together with its CsvImportInfo. The toolbar lets
''' the user browse for another file, reload the current one, open it externally, preview it or
''' import it. Browsing and reloading both clear the current table and run CsvToDataset; only when
''' that returns a table is it passed with its validation result to LoadControls. Base-class events
''' decide which buttons are enabled.
''' </summary>
Public Class FrmImport : Inherits FrmDatasetMapping


    Public Const CONST_F1_HELP_APPENDIX As String = "csv"
    Private ReadOnly FormHelp As FormHelpHelper
    Private _Info As CsvImportInfo

    Public Sub New(ByVal manifest As IManifest, ByVal dt As DataTable, ByVal info As CsvImportInfo, externalValidationResult As ValidationResult)
        ' Culture is read from info, so info must not be Nothing here.
        MyBase.New(manifest, dt, externalValidationResult, info.Culture)

        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRioOrganizer, CONST_F1_HELP_APPENDIX)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Using g As Graphics = Me.CreateGraphics
            ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        End Using

        _Info = info
        SetFromText(info.Path)
        Me.TlbMain.SendToBack()
    End Sub

    Public ReadOnly Property Info As CsvImportInfo
        Get
            Return _Info
        End Get
    End Property

    Private Sub TlbMainBrowseFile_Click(sender As Object, e As EventArgs) Handles TlbMainBrowseFile.Click
        ' The table is cleared only once the converter returns a new one, so the current data stays otherwise.
        Dim converter As New CsvToDataset(Manifest)
        Dim dt As DataTable = converter.GetDatatableFromCsvFile()
        If dt IsNot Nothing Then
            ClearDatatable()
            ' Only browsing replaces _Info and Culture with the newly chosen file's settings.
            _Info = converter.Info
            Culture = converter.Info.Culture
            LoadControls(dt, converter.ValidationResult)
            SetFromText(Info.Path)
        End If
    End Sub

    Private Sub TlbMainReload_Click(sender As Object, e As EventArgs) Handles TlbMainReload.Click
        ClearDatatable()
        ' Passing the current Info makes the converter re-read the same file with the same
        ' settings, so _Info stays unchanged.
        Dim converter As New CsvToDataset(Manifest, Info)
        Dim dt As DataTable = converter.GetDatatableFromCsvFile()
        If dt IsNot Nothing Then
            LoadControls(dt, converter.ValidationResult)
            SetFromText(Info.Path)
        End If
    End Sub

    Private Sub TlbMainOpenFileEditor_Click(sender As Object, e As EventArgs) Handles TlbMainOpenFileEditor.Click
        Dim proc As New ProcessStartHelper(True, Info.Path, Nothing)
        proc.Start()
    End Sub

    ''' <summary>
    ''' The import button follows the base class's verdict on whether the mapping allows an import.
    ''' </summary>
    Private Sub AllowedImportChanged(allowed As Boolean) Handles MyBase.ImportAllowedChanged
        TlbMainImportData.Enabled = allowed
    End Sub

    ''' <summary>
    ''' Editor, reload and preview are enabled only while the base class reports valid data.
    ''' </summary>
    Private Sub OnDataChanged(valid As Boolean) Handles MyBase.DataChanged
        TlbMainOpenFileEditor.Enabled = valid
        TlbMainReload.Enabled = valid
        TlbMainViewData.Enabled = valid
    End Sub

    Private Sub TlbMainImportData_Click(sender As Object, e As EventArgs) Handles TlbMainImportData.Click
        ImportButtonClick()
    End Sub

    Private Sub TlbMainViewData_Click(sender As Object, e As EventArgs) Handles TlbMainViewData.Click
        ' Using disposes the preview once its modal dialog closes.
        Using frm As New FrmViewData(Datatable, CONST_F1_HELP_APPENDIX)
            frm.ShowDialog()
        End Using
    End Sub
End Class
