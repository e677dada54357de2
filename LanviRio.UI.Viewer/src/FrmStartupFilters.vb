Imports LanviRio.Common.Helpers
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings.Viewer.Local

''' <summary>
''' Loads the startup filters from the filter repository, shares that one collection with the
''' embedded editor, and saves it on OK. The editor changes the collection in place, so its IsDirty
''' flag decides both whether OK saves and whether closing prompts. OK and Cancel mark it clean
''' before closing, so the prompt only appears when the window is closed another way.
''' </summary>
Public Class FrmStartupFilters
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

    Public Sub New(manifest As IManifest)
        ' The font is adjusted before InitializeComponent so that font-based auto scaling lays the
        ' controls out at the adjusted size.
        Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        Using g As Drawing.Graphics = CreateGraphics()
            ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        End Using

        _Manifest = manifest
        Dim repo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
        StartupFilters = repo.GetByIsStartup()
        CntDefaultFiltersEditor.Manifest = manifest
        CntDefaultFiltersEditor.StartupFilters = StartupFilters
        ' Manifest and StartupFilters must be set before LoadControls, which builds the editor
        ' from them.
        CntDefaultFiltersEditor.LoadControls()
    End Sub

    Private WithEvents StartupFilters As IEntityCollection(Of EntityFilter)
    Private _Manifest As IManifest

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property


    Private Sub Save()
        If StartupFilters.IsDirty Then
            Dim repo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
            repo.SaveStartupFiltersList(StartupFilters)
        End If
        ' The collection is marked clean even when nothing was saved, so the FormClosing check
        ' that runs after Close finds nothing pending.
        StartupFilters.MarkClean()
    End Sub

    Private Sub MarkedDirty(sender As Object, e As EventArgs) Handles StartupFilters.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Save()
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        StartupFilters.MarkClean()
        Close()
    End Sub


    Private Sub FrmDatabaseSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If StartupFilters.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim h As New FormClosingHelper(Me)
            AddHandler h.SaveChanges, AddressOf Save
            h.OnClosing(sender, e)
        End If
    End Sub

End Class
