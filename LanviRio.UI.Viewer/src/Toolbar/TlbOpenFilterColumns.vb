Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.UI.Viewer.Forms.Managers

Namespace Toolbar
''' <summary>
'''   Toolbar button to open the dialog to edit the filter columns.
''' </summary>
Public Class TlbOpenFilterColumns : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Requires a manifest and an entity document as the active document, but no selection, because
  ''' the action concerns the panel's filter columns rather than chosen records.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Columns
    Me.ToolTipText = LangResource.EditFilterColumns
    Me.Image = BitmapResource32x32.filter_edit_32x32
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
  End Sub

#End Region

#Region "Events"

  Private Sub Clicked(sender As Object, e As EventArgs)
    ' Looked up on every click, so the action applies to whichever entity panel is visible at that
    ' moment.
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      ' Passes the toolbar's sender and event args to the panel's own handler, so
      ' EditColumnsFilter runs as if one of the panel's own controls had raised it. Nothing
      ' happens when no entity panel is visible.
      visibleEntPanel.EditColumnsFilter(sender, e)
    End If
  End Sub

#End Region

End Class
End Namespace
