Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.Printing
Imports LanviRio.Printing.Interfaces

Namespace Toolbar
#Region "Print Selection"

''' <summary>
'''   Toolbar button array of context menu to print the selection.
''' </summary>
Public Class TlbPrintSelectionDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx

#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Built once and refilled with the current selection each time the menu opens.
  ''' </summary>
  Private ReadOnly contextMenu As PrintingContextMenu
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest, an entity active document and a selection, one more requirement than
  ''' TlbPrintFilterDropDown.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Print0Selection
    Me.ToolTipText = String.Format(LangResource.PrintSelection)
    Me.Image = BitmapResource32x32.asterisk_print
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned from info.ParentToolStrip before SetDropDownWithScaling attaches the menu.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New PrintingContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Runs just before the menu appears, so printing from it uses the selection as it is at opening
  ''' time.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' When no entity panel is visible, DefaultColumns and Entities keep the values from the
    ' previous opening.
    If visibleEntPanel IsNot Nothing Then
      contextMenu.DefaultColumns = visibleEntPanel.Filter.Columns.ToStaticColumnCollection()
      ' Only the selected entities are printed, but with the filter's columns as the default
      ' layout.
      contextMenu.Entities = visibleEntPanel.GetSelectedEntities
    End If
  End Sub

#End Region

End Class

''' <summary>
''' Toolbar button that prints the selected entities directly with one printing plugin and preset,
''' without a menu.
''' </summary>
Public Class TlbPrintSelectionDirect : Inherits ToolStripButton
#Region "Dependencies - Constructor"

  Private ReadOnly info As ToolBarInfo
  ''' <summary>
  ''' Its IPlugin name and image are read in the constructor; IPrintDynamicEntities inherits
  ''' IPlugin.
  ''' </summary>
  Private ReadOnly plugin As IPrintDynamicEntities
  Private ReadOnly documentPanelManager As DocumentPanelManager
  ''' <summary>
  ''' Handed unchanged to plugin.Print; its meaning belongs to the plugin.
  ''' </summary>
  Private ReadOnly presetId As Integer

  ''' <summary>
  ''' One button per printing plugin and preset. It requires a manifest, an entity active document
  ''' and a selection.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager, plugin As IPrintDynamicEntities, presetId As Integer)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = String.Format(LangResource.PrintSelection01, Environment.NewLine, plugin.Name)
    Me.ToolTipText = String.Format(LangResource.PrintSelectionWith0, plugin.Name)
    ' Overlays the plugin image on asterisk_blue, marking it as a selection action like the other
    ' selection direct buttons.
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
  ''' Prints the current selection, wrapped in an EntitiesProvider, with the filter's static
  ''' columns, all read at click time. Nothing is printed when no entity panel is visible.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      plugin.Print(info.Manifest, New EntitiesProvider(visibleEntPanel.GetSelectedEntities), visibleEntPanel.Filter.Columns.ToStaticColumnCollection(), presetId)
    End If
  End Sub

#End Region

End Class

#End Region
End Namespace
