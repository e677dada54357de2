Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL

Public Class FrmFilterDirectoryProperties
    Inherits FrmFilterDirectoryPropertiesNonVisual

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

    Private _Manifest As IManifest

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Property Filter As FilterDirectory
        Get
            Return DirectCast(Entity, FilterDirectory)
        End Get
        Private Set(ByVal value As FilterDirectory)
            Entity = value
        End Set
    End Property

    Public Sub New(ByVal manifest As IManifest, ByVal filter As FilterDirectory)
        InitializeComponent()

        ' Sets the designed size as the minimum size.
        MinimumSize = Size

        _Manifest = manifest
        Me.Filter = filter

        ' Replaces the passed instance with the stored copy read by Id.
        LoadEntity()
    End Sub

    Private Sub LoadEntity() Handles Me.EntityRefresh
        Dim oRepository As IFilterDirectoryRepository = Factory.GetFilterDirectoryRepositoryInstance(Manifest)

        ' Unlike the entity filter dialog, there is no IsNew check here: the directory is always
        ' re-read from its repository by Id.
        Filter = oRepository.GetBy(Filter.Id)

        CntGeneral.Filter = Filter

        ' The directory is marked clean after binding, so SaveEntity only writes changes made
        ' after this point.
        Filter.MarkClean()

        OnAfterEntityLoaded()
    End Sub

    Private Sub SaveEntity() Handles Me.EntitySave
        If Filter.IsDirty Then
            Factory.GetFilterDirectoryRepositoryInstance(Manifest).Save(Filter)
            Filter.MarkClean()
            ' Re-reads and rebinds the saved directory before the saved notification is raised.
            LoadEntity()
            OnAfterEntitySaved()
        End If
    End Sub

    Private Sub SaveAndCloseEntity() Handles Me.EntitySaveAndClose
        ' Close follows even when SaveEntity found nothing to save.
        SaveEntity()
        Close()
    End Sub

    Private Sub FrmFilterDirectoryProperties_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Puts keyboard focus in the general editor when the form is first shown.
        CntGeneral.Focus()
    End Sub

    Protected Overrides Function GetEntityDisplayName() As String
        Return Filter.Name
    End Function
End Class
