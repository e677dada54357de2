Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer.UserControls.Edit

Public Class FrmEntityFilterProperties
    Inherits FrmEntityFilterPropertiesNonVisual

#Region "Fields"

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

    Private _Manifest As IManifest

#End Region

#Region "Properties"

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the base form's Entity. DirectCast fails if Entity holds another type, and
    ''' Nothing passes through as Nothing.
    ''' </summary>
    Public Property Filter As EntityFilter
        Get
            Return DirectCast(Entity, EntityFilter)
        End Get
        Private Set(ByVal value As EntityFilter)
            Entity = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal manifest As IManifest, ByVal filter As EntityFilter)

        InitializeComponent()

        ' This is set after InitializeComponent, so the designed size becomes the smallest size
        ' the dialog can be shrunk to.
        MinimumSize = Size

        _Manifest = manifest
        Me.Filter = filter

        ' After this call the dialog holds the stored copy of the filter when one exists, not the
        ' instance that was passed in.
        LoadEntity()
    End Sub

#End Region

#Region "Methods"

    Private Sub LoadEntity() Handles Me.EntityRefresh
        Dim oFilter As EntityFilter = Nothing

        ' A new filter has no stored row to read, so the lookup is skipped and the passed instance
        ' is kept.
        If Not Filter.IsNew Then
            oFilter = dal.Factory.GetEntityFilterRepositoryInstance(Manifest).GetBy(Filter.Id)
        End If

        ' If the lookup returns Nothing, the current instance also stays in place and is marked
        ' new.
        If oFilter Is Nothing Then
            Filter.MarkNew()
        Else
            Filter = oFilter
        End If

        CntGeneral.Filter = Filter

        CntConditionManager.Manifest = Manifest
        CntConditionManager.ConditionContainer = Filter.ConditionRoot
        CntConditionManager.ConditionsReadOnly = Filter.ConditionsReadOnly
        CntConditionManager.LoadConditionContainer()

        CntColumnEditor.Manifest = Manifest
        CntColumnEditor.Columns = Filter.Columns
        CntColumnEditor.LoadColumns()

        ' The filter is marked clean only after all editors are bound, so the IsDirty check in
        ' SaveEntity starts from this loaded state.
        Filter.MarkClean()

        OnAfterEntityLoaded()
    End Sub

    Private Sub SaveEntity() Handles Me.EntitySave
        If Filter.IsDirty Then
            dal.Factory.GetEntityFilterRepositoryInstance(Manifest).Save(Filter)
            Filter.MarkClean()
            ' Reloading re-reads the stored filter and rebinds every tab, and only then is the
            ' saved notification raised.
            LoadEntity()
            OnAfterEntitySaved()
        End If
    End Sub

    Private Sub SaveAndCloseEntity() Handles Me.EntitySaveAndClose
        SaveEntity()
        Close()
    End Sub

    Protected Overrides Function GetEntityDisplayName() As String
        Return Filter.Name
    End Function

    Private Sub CntColumnEditor_ResetToDefaultsClicked(ByVal sender As Object, ByVal e As EventArgs) Handles CntColumnEditor.ResetToDefaultsClicked
        ' A fresh default column set from the manifest's entity definition replaces the filter's
        ' collection. The editor still held the old collection, so it is handed the new one and
        ' reloaded.
        Filter.Columns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection()
        CntColumnEditor.Columns = Filter.Columns
        CntColumnEditor.LoadColumns()
    End Sub

    Private Sub FrmEntityFilterProperties_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        CntGeneral.Focus()
    End Sub

    ''' <summary>
    ''' Lets a caller open the dialog straight on the column tab.
    ''' </summary>
    Public Sub OpenViewTab()
        TabMain.SelectedTab = TabMainView
    End Sub

#End Region

End Class
