Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Common.Extern
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Loader.EntityAction
Imports LanviRio.UI.Viewer.Forms.Managers

Namespace Toolbar
''' <summary>
'''   Toolbar button array of context menu to run actions on entities.
''' </summary>
Public Class TlbActionSelectionDropDown : Inherits LanviRio.UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Created once in the constructor and reused each time the drop-down opens; only its Entities
  ''' are replaced.
  ''' </summary>
  Private ReadOnly contextMenu As UI.Components.EntityActionContextMenu
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest, an entity active document and a selection. The drop-down is an
  ''' EntityActionContextMenu built for the manifest, and it is attached through
  ''' SetDropDownWithScaling rather than by assigning DropDown directly.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.DropDownOpening, AddressOf OnDropDownOpening
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Action0Selection
    Me.ToolTipText = String.Format(LangResource.ActionSelection)
    Me.Image = BitmapResource32x32.asterisk_lightning
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    ' Owner is assigned here from info.ParentToolStrip, so the item is tied to that strip from
    ' construction.
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
    contextMenu = New UI.Components.EntityActionContextMenu(info.Manifest)
    SetDropDownWithScaling(contextMenu)
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Refreshes the menu's entities just before it appears, so the actions work on the selection as
  ''' it is when the menu opens.
  ''' </summary>
  Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault

    ' When no entity panel is visible, contextMenu.Entities is left unchanged and keeps the value
    ' from the previous opening.
    If visibleEntPanel IsNot Nothing Then
      contextMenu.Entities = visibleEntPanel.GetSelectedEntities
    End If
  End Sub

#End Region

End Class

''' <summary>
'''   Toolbar button to run actions on entities.
''' </summary>
Public Class TlbActionSelectionDirect : Inherits ToolStripButton
#Region "Dependencies - Constructor"

  Private ReadOnly info As ToolBarInfo
  Private ReadOnly action As IEntityActionDefinition
  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' One button per action definition. The text puts a line break between the label and
  ''' action.Name, and the image overlays the action's icon on asterisk_blue.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager, action As IEntityActionDefinition)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = String.Format(LangResource.ActionSelection01, Environment.NewLine, action.Name)
    Me.ToolTipText = String.Format(LangResource.ActionSelectionWith0, action.Name)
    ' New Bitmap(action.Icon) builds a bitmap from the action icon, which CreateOverlayImage
    ' places over the base image.
    Me.Image = ToolBarImageOverlay.CreateOverlayImage(BitmapResource32x32.asterisk_blue, New Bitmap(action.Icon))
    Me.TextImageRelation = TextImageRelation.ImageAboveText
    Owner = info.ParentToolStrip

    ' Initialize dependencies
    Me.info = info
    Me.action = action
    Me.documentPanelManager = documentPanelManager
  End Sub

#End Region

#Region "Methods"

  ''' <summary>
  ''' Not read-only. It starts as Nothing, is resolved from the first entity ever processed, and is
  ''' then reused for every later entity and every later click.
  ''' </summary>
  Private actionType As Type

  ''' <summary>
  ''' Processes the selected entities in order. For each one it builds a loader, creates the action
  ''' instance for that entity, and starts a process from the action's file name and argument. A
  ''' Cancel result ends the whole click: with three selected entities, cancelling on the second
  ''' means the first has already run and the third is never reached.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      For Each ent As DynamicEntityBase In visibleEntPanel.GetSelectedEntities
        ' A new loader is created for each entity even after actionType is cached; here it is used
        ' only to resolve the type.
        Dim loader = New EntityActionLoader(info.Manifest, ent)
        If actionType Is Nothing Then
          actionType = loader.GetEntityActionType(action)
        End If
        Dim act = GetActionInstance(actionType, ent)
        ' ProcessStartHelper receives action.AskConfirmation, so a confirmation can be shown for
        ' each entity. Start returns a DialogResult that decides whether the loop continues.
        Dim res = New ProcessStartHelper(action.AskConfirmation, act.GetFilename, act.GetArgument).Start

        If res = DialogResult.Cancel Then Exit Sub
      Next
    End If
  End Sub

  Private Function GetActionInstance(t As Type, ent As DynamicEntityBase) As BaseEntityAction
    ' Activator.CreateInstance picks a public constructor of t that accepts the entity and throws
    ' if none matches. The returned Object is converted to BaseEntityAction at run time, which
    ' throws if t does not derive from it.
    Return Activator.CreateInstance(t, ent)
  End Function

#End Region
End Class
End Namespace
