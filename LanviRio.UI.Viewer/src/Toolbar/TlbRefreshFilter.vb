Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.UI.Viewer.Forms.Managers

Namespace Toolbar
''' <summary>
'''   Toolbar button to refresh the filter.
''' </summary>
Public Class TlbRefreshFilter : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  Private ReadOnly documentPanelManager As DocumentPanelManager

  ''' <summary>
  ''' Same requirements as the filter-columns button: a manifest and an entity active document, but
  ''' no selection. Text and tooltip use the same resource.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentPanelManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Refesh
    Me.ToolTipText = LangResource.Refesh
    Me.Image = BitmapResource32x32.filter_reapply
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.documentPanelManager = documentPanelManager
  End Sub

#End Region

#Region "Events"

  Private Sub Clicked(sender As Object, e As EventArgs)
    ' Resolved per click; when no entity panel is visible, the filter is not reapplied anywhere.
    Dim visibleEntPanel = documentPanelManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      visibleEntPanel.RefreshFilter()
    End If
  End Sub

#End Region

End Class
End Namespace
