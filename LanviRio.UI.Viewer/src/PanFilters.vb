Imports LanviRio.Common.XmlSettings
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings
Imports LanviRio.UI.Clipboard
Imports LanviRio.UI.Components
Imports LanviRio.UI.ErrorHandling
Imports LanviRio.UI.SummaryTab
Imports System.ComponentModel

''' <summary>
''' Docked pane that turns FilterTree events into document actions: opening or renaming an
''' entity filter goes through DocumentPanelManager, which must be assigned before the tree
''' raises events because every handler uses it unchecked.
''' </summary>
Public Class PanFilters
	Inherits PanBase

	Public Sub New(ByVal manifest As IManifest)
		_Manifest = manifest

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call.
		Me.Text = My.Resources.LangResource.Filters
		' Set after InitializeComponent, which resets Manifest to Nothing and
		' ShowDirtyDataConfirmation to False; the setting is read once here, so later changes
		' reach only new panes.
		Me.TreFilters.Manifest = manifest
		Me.TreFilters.ShowDirtyDataConfirmation = LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation

		' Runs last, once the tree has its manifest and confirmation setting.
		Me.TreFilters.ExpandNodeRoot()
	End Sub

#Region "Properties"

	Private _Manifest As IManifest

	Public ReadOnly Property Manifest() As IManifest
		Get
			Return Me._Manifest
		End Get
	End Property

	Private _DocumentPanelManager As DocumentPanelManager

	Public Property DocumentPanelManager() As DocumentPanelManager
		Get
			Return Me._DocumentPanelManager
		End Get
		Set(ByVal value As DocumentPanelManager)
			Me._DocumentPanelManager = value
		End Set
	End Property

#End Region

#Region "Evts-Methods"

	''' <summary>
	''' Chooses the properties dialog by runtime type; any Filter that is neither an
	''' EntityFilter nor a FilterDirectory throws NotImplementedException.
	''' </summary>
	Private Sub OpenNodeProperties(ByVal filter As Filter)
		Dim oFrmProperties As FrmBaseProperties = Nothing

		If TypeOf filter Is EntityFilter Then
			oFrmProperties = New FrmEntityFilterProperties(Me.Manifest, CType(filter, EntityFilter))
		ElseIf TypeOf filter Is FilterDirectory Then
			oFrmProperties = New FrmFilterDirectoryProperties(Me.Manifest, CType(filter, FilterDirectory))
		Else
			Throw New System.NotImplementedException()
		End If

		' The closure captures the same filter object, so after a save both the tree node and
		' any open document showing it are refreshed.
		AddHandler oFrmProperties.AfterEntitySaved, Sub()
														Me.TreFilters.RefreshFilter(filter)
														Me.DocumentPanelManager.RefreshFilter(filter)
													End Sub

		oFrmProperties.StartPosition = FormStartPosition.CenterParent
		oFrmProperties.ShowDialog()
		' A form shown with ShowDialog is not disposed when it closes, so it is disposed
		' explicitly here.
		oFrmProperties.Dispose()
	End Sub

	Private Sub TreFilters_AfterFilterSelect(ByVal sender As Object, ByVal e As EntityFilterEventArgs) Handles TreFilters.AfterEntityFilterClick
		Me.DocumentPanelManager.ShowFilter(e.Filter)
	End Sub

	Private Sub TreFilters_OpenPropertiesClick(ByVal sender As Object, ByVal e As FilterEventArgs) Handles TreFilters.OpenPropertiesClick
		OpenNodeProperties(e.Filter)
	End Sub

	Private Sub TreFilters_AfterFilterTreeNodeAdded(ByVal sender As Object, ByVal e As FilterTreeNodeEventArgs) Handles TreFilters.AfterFilterTreeNodeAdded
		If e.Node.Type = Domain.Filter.Filter.FilterType.Filter Then
			' The filter is reloaded from the repository by the node's Id before it is shown,
			' so the document gets the stored filter; new folders open nothing.
			Dim filter As Domain.Filter.EntityFilter = DAL.Factory.GetEntityFilterRepositoryInstance(Me.Manifest).GetBy(CType(e.Node, Domain.Entity.StaticEntityBase).Id)
			Me.DocumentPanelManager.ShowFilter(filter)
		End If
	End Sub

	Private Sub TreFilters_AfterFilterTreeNodeRename(ByVal sender As Object, ByVal e As FilterTreeNodeEventArgs) Handles TreFilters.AfterFilterTreeNodeRename
		If e.Node.Type = Domain.Filter.Filter.FilterType.Filter Then
			' Same reload as for an added node, so an open document picks up the new name.
			Dim filter As Domain.Filter.EntityFilter = DAL.Factory.GetEntityFilterRepositoryInstance(Me.Manifest).GetBy(CType(e.Node, Domain.Entity.StaticEntityBase).Id)
			Me.DocumentPanelManager.RefreshFilter(filter)
		End If
	End Sub

	Private Sub TreFilters_CreateNewEntityFilter(ByVal sender As Object, ByVal e As NewEntityFilterEventArgs) Handles TreFilters.CreateNewEntityFilter
		Using frm As New FrmNewFilter(Me.Manifest)
			' On Cancel, Name and ConditionContainer are left as the tree supplied them.
			If frm.ShowDialog = DialogResult.OK Then
				e.Name = frm.FilterName
				e.ConditionContainer = frm.FilterConditionContainer
			End If
		End Using
	End Sub

	''' <summary>
	''' Items of CmsFilterRoot, the pane's tab context menu, so they always act on the tree
	''' root.
	''' </summary>
	Private Sub CmsFiltersRootAddFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFiltersRootAddFolder.Click
		Me.TreFilters.AddNewFolderAtRoot()
	End Sub

	Private Sub CmsFiltersRootAddFilter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmsFiltersRootAddFilter.Click
		Me.TreFilters.AddNewFilterAtRoot()
	End Sub

#End Region

End Class
