Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain
Imports LanviRio.UI.Viewer.Filter
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.UI.Clipboard

Namespace Toolbar
#Region "Clipboard Filter"

''' <summary>
'''   Toolbar button to add entities to the clipboard.
''' </summary>
Public Class TlbClipboardFilterDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
  ''' <summary>
  '''   Context menu of the clipboard.
  ''' </summary>
  Private ReadOnly contextMenu As ClipboardContextMenu
  ''' <summary>
  ''' Used only when the drop-down opens, to find the visible entity panel.
  ''' </summary>
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest and an entity active document, but no selection, because this menu works
  ''' on the whole filtered set.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Clipboard0Filter
    Me.ToolTipText = String.Format(LangResource.ClipboardFilter)
    Me.Image = BitmapResource32x32.filter_clipboard
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned from info.ParentToolStrip, as with the other drop-down buttons.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    ' One ClipboardContextMenu per button, built for the manifest and refilled each time the
    ' drop-down opens.
    contextMenu = New ClipboardContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#Region "Events"

  ''' <summary>
  ''' Before the menu appears, the summary buttons are switched off, the columns are set to the
  ''' filter's column list, and the entities are set to every entity the filter returns, not just
  ''' the selected ones.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' With no visible entity panel, none of the three properties is changed, so the menu keeps the
    ' previous opening's data.
    If visibleEntPanel IsNot Nothing Then
      contextMenu.EnableSummaryButtons = False
      ' Takes the filter's live ColumnsList. The export and print buttons instead call
      ' ToStaticColumnCollection.
      contextMenu.ViewColumns = visibleEntPanel.Filter.Columns.ColumnsList
      contextMenu.Entities = visibleEntPanel.GetFilterEntities.Entities
    End If
  End Sub

#End Region
End Class

''' <summary>
'''   Toolbar button to add entities to the clipboard.
''' </summary>
Public Class TlbClipboardSelectionDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
  ''' <summary>
  '''   Context menu of the clipboard.
  ''' </summary>
  Private ReadOnly contextMenu As ClipboardContextMenu
  ''' <summary>
  ''' Same role as in the filter variant: used to find the visible panel when the menu opens.
  ''' </summary>
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Adds the selection requirement that TlbClipboardFilterDropDown does not have; everything else
  ''' is built the same way.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Clipboard0Selection
    Me.ToolTipText = String.Format(LangResource.ClipboardSelection)
    Me.Image = BitmapResource32x32.asterisk_clipboard
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New ClipboardContextMenu(info.Manifest)
    Me.SetDropDownWithScaling(contextMenu)
  End Sub

#Region "Events"

  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    If visibleEntPanel IsNot Nothing Then
      ' Summary buttons are switched off here as well, on every opening.
      contextMenu.EnableSummaryButtons = False
      contextMenu.ViewColumns = visibleEntPanel.Filter.Columns.ColumnsList
      ' Only the selected entities are copied, but the columns still come from the panel's filter,
      ' so the copied fields are the ones shown by the current filter view.
      contextMenu.Entities = visibleEntPanel.GetSelectedEntities
    End If
  End Sub
#End Region
End Class

#End Region
End Namespace
