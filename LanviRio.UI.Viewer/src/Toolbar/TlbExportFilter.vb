Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.Export.Interfaces
Imports LanviRio.Export

Namespace Toolbar
#Region "Export Filter"

''' <summary>
'''   Toolbar button array of context menu to export current filter.
''' </summary>
Public Class TlbExportFilterDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Built once in the constructor for the manifest; DefaultColumns and Entities are replaced each
  ''' time the menu opens.
  ''' </summary>
  Private ReadOnly contextMenu As ExportContextMenu
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest and an entity active document but no selection, because it exports
  ''' everything the filter returns.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Export0Filter
    Me.ToolTipText = String.Format(LangResource.ExportFilter)
    Me.Image = BitmapResource32x32.filter_go
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned from info.ParentToolStrip before the drop-down menu is attached.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New ExportContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Fills the menu just before it appears, so an export started from it uses the filter's columns
  ''' and entities as they are at that moment.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' When no entity panel is visible, both properties keep the values from the previous opening.
    If visibleEntPanel IsNot Nothing Then
      ' The columns are passed as ToStaticColumnCollection of the filter's columns, the same form
      ' the direct button passes to the plugin.
      contextMenu.DefaultColumns = visibleEntPanel.Filter.Columns.ToStaticColumnCollection()
      contextMenu.Entities = visibleEntPanel.GetFilterEntities.Entities
    End If
  End Sub

#End Region

End Class

''' <summary>
'''   Toolbar button to export current filter.
''' </summary>
Public Class TlbExportFilterDirect : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Kept only for info.Manifest, which is read at click time.
  ''' </summary>
  Private ReadOnly info As ToolBarInfo
  ''' <summary>
  ''' Typed as IExportDynamicEntities, which inherits IPlugin; the constructor takes its name and
  ''' image from there.
  ''' </summary>
  Private ReadOnly plugin As IExportDynamicEntities
  Private ReadOnly documentPanelManager As DocumentPanelManager
  ''' <summary>
  ''' Passed unchanged to plugin.Export on every click; its meaning belongs to the plugin.
  ''' </summary>
  Private ReadOnly presetId As Integer

  ''' <summary>
  ''' One button per export plugin and preset. It needs a manifest and an entity active document,
  ''' but no selection.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager, plugin As IExportDynamicEntities, presetId As Integer)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = String.Format(LangResource.ExportFilter01, Environment.NewLine, plugin.Name)
    Me.ToolTipText = String.Format(LangResource.ExportFilterWith0, plugin.Name)
    ' Uses the filter bitmap as the base and overlays the plugin's own image, so filter exports
    ' look different from selection exports, which use asterisk_blue.
    Me.Image = ToolBarImageOverlay.CreateOverlayImage(BitmapResource32x32.filter, New Bitmap(plugin.Image))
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
  ''' Exports without any menu, using the filtered entities wrapped in an EntitiesProvider and the
  ''' filter's static column collection, both read at click time. Nothing is exported when no entity
  ''' panel is visible.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      plugin.Export(info.Manifest, New EntitiesProvider(visibleEntPanel.GetFilterEntities.Entities), visibleEntPanel.Filter.Columns.ToStaticColumnCollection(), presetId)
    End If
  End Sub

#End Region

End Class

#End Region
End Namespace
