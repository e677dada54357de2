Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.UI.Viewer.Forms.Managers

Namespace Toolbar
''' <summary>
'''   Toolbar button to delete the selected entities.
''' </summary>
Public Class TlbDeleteSelection : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  Private ReadOnly documentFormManager As DocumentPanelManager

  ''' <summary>
  ''' Registers three requirements with info.RequiredControl: a manifest, an entity document as the
  ''' active document, and a selection in that document.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, documentFormManager As DocumentPanelManager)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)
    info.RequiredControl.SetIsEntityActiveDocumentRequired(Me, True)
    info.RequiredControl.SetIsActiveDocumentWithSelectionRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Delete0Selection
    Me.ToolTipText = LangResource.DeleteSelection
    Me.Image = BitmapResource32x32.asterisk_delete
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.documentFormManager = documentFormManager
  End Sub

#End Region

#Region "Events"

  Private Sub Clicked(sender As Object, e As EventArgs)
    ' GetVisibleEntityPanelOrDefault can return Nothing, and then the click does nothing.
    ' Otherwise the whole deletion of the selected entities is handed to the panel.
    Dim visibleEntPanel = documentFormManager.GetVisibleEntityPanelOrDefault
    If visibleEntPanel IsNot Nothing Then
      visibleEntPanel.DeleteSelectedEntities()
    End If
  End Sub

#End Region

End Class
End Namespace
