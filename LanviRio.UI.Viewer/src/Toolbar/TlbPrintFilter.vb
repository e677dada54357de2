Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.Common.Extern
Imports LanviRio.Printing.Interfaces
Imports LanviRio.Printing

Namespace Toolbar
#Region "Print Filter"

''' <summary>
'''   Toolbar button array of context menu to print current filter.
''' </summary>
Public Class TlbPrintFilterDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Created once for the manifest; its DefaultColumns and Entities are replaced at every opening.
  ''' </summary>
  Private ReadOnly contextMenu As PrintingContextMenu
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest and an entity active document but no selection, because it prints the
  ''' whole filtered set.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Print0Filter
    Me.ToolTipText = String.Format(LangResource.PrintFilter)
    Me.Image = BitmapResource32x32.filter_print
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned from info.ParentToolStrip, matching the other drop-down buttons.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New PrintingContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Fills the printing menu just before it appears, so printing uses the filter's current columns
  ''' and result set.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' With no visible entity panel, the menu keeps the columns and entities from its last opening.
    If visibleEntPanel IsNot Nothing Then
      contextMenu.DefaultColumns = visibleEntPanel.Filter.Columns.ToStaticColumnCollection()
      ' GetFilterEntities.Entities means every record the filter returns is printed, regardless of
      ' which rows are selected.
      contextMenu.Entities = visibleEntPanel.GetFilterEntities.Entities
    End If
  End Sub

#End Region

End Class

''' <summary>
''' Toolbar button that prints the current filter's entities directly with one printing plugin and
''' preset, without opening a menu.
''' </summary>
Public Class TlbPrintFilterDirect : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  Private ReadOnly info As ToolBarInfo
  ''' <summary>
  ''' Its IPlugin name and image are read in the constructor; IPrintDynamicEntities inherits
  ''' IPlugin.
  ''' </summary>
  Private ReadOnly plugin As IPrintDynamicEntities
  Private ReadOnly documentPanelManager As DocumentPanelManager
  ''' <summary>
  ''' Passed unchanged to plugin.Print on every click.
  ''' </summary>
  Private ReadOnly presetId As Integer

  ''' <summary>
  ''' Needs a manifest and an entity active document, but no selection.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager, plugin As IPrintDynamicEntities, presetId As Integer)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = String.Format(LangResource.PrintFilter01, Environment.NewLine, plugin.Name)
    Me.ToolTipText = String.Format(LangResource.PrintFilterWith0, plugin.Name)
    ' Overlays the plugin image on the filter bitmap, the same base image as the direct filter
    ' export button.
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

#Region "Methods"

  ''' <summary>
  ''' Prints the filtered entities, wrapped in an EntitiesProvider, with the filter's static column
  ''' collection, both read when clicked. Nothing is printed when no entity panel is visible.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      plugin.Print(info.Manifest, New EntitiesProvider(visibleEntPanel.GetFilterEntities.Entities), visibleEntPanel.Filter.Columns.ToStaticColumnCollection(), presetId)
    End If
  End Sub

#End Region

End Class

#End Region
End Namespace
