Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.Export.Interfaces
Imports LanviRio.Export

Namespace Toolbar
#Region "Export Selection"

''' <summary>
'''   Toolbar button array of context menu to export the selection.
''' </summary>
Public Class TlbExportSelectionDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Built once in the constructor and refilled at each opening with the current selection.
  ''' </summary>
  Private ReadOnly contextMenu As ExportContextMenu
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest, an entity active document and a selection, one more requirement than
  ''' TlbExportFilterDropDown.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Export0Selection
    Me.ToolTipText = String.Format(LangResource.ExportSelection)
    Me.Image = BitmapResource32x32.asterisk_go
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned from info.ParentToolStrip before the menu is attached with scaling.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New ExportContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Runs each time before the menu appears, so an export started from it sees the selection made
  ''' just before opening.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' With no visible entity panel, the menu keeps the columns and entities from its previous
    ' opening.
    If visibleEntPanel IsNot Nothing Then
      contextMenu.DefaultColumns = visibleEntPanel.Filter.Columns.ToStaticColumnCollection()
      ' Only the selected entities are exported, but DefaultColumns still come from the filter, so
      ' the exported fields are the filter view's columns.
      contextMenu.Entities = visibleEntPanel.GetSelectedEntities
    End If
  End Sub

#End Region

End Class

''' <summary>
'''   Toolbar button to export the selection.
''' </summary>
Public Class TlbExportSelectionDirect : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Kept for info.Manifest, which is read when the button is clicked.
  ''' </summary>
  Private ReadOnly info As ToolBarInfo
  ''' <summary>
  ''' Its IPlugin name and image are read in the constructor; IExportDynamicEntities inherits
  ''' IPlugin.
  ''' </summary>
  Private ReadOnly plugin As IExportDynamicEntities
  Private ReadOnly documentPanelManager As DocumentPanelManager
  ''' <summary>
  ''' Handed unchanged to plugin.Export; its interpretation is up to the plugin.
  ''' </summary>
  Private ReadOnly presetId As Integer

  ''' <summary>
  ''' One button per export plugin and preset. It requires a selection in the active entity document
  ''' as well as a manifest.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager, plugin As IExportDynamicEntities, presetId As Integer)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = String.Format(LangResource.ExportSelection01, Environment.NewLine, plugin.Name)
    Me.ToolTipText = String.Format(LangResource.ExportSelectionWith0, plugin.Name)
    ' Overlays the plugin image on asterisk_blue, the same base image used by the other direct
    ' buttons that act on the selection.
    Me.Image = ToolBarImageOverlay.CreateOverlayImage(BitmapResource32x32.asterisk_blue, New Bitmap(plugin.Image))
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.info = info
    Me.plugin = plugin
    Me.documentPanelManager = documentPanelManager
    Me.presetId = presetId
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Exports the current selection directly through the stored plugin and preset. The entities are
  ''' wrapped in an EntitiesProvider, and the columns come from the filter's static collection.
  ''' Nothing happens when no entity panel is visible.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      plugin.Export(info.Manifest, New EntitiesProvider(visibleEntPanel.GetSelectedEntities), visibleEntPanel.Filter.Columns.ToStaticColumnCollection(), presetId)
    End If
  End Sub

#End Region

End Class

#End Region
End Namespace
