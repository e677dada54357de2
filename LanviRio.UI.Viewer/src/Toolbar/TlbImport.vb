Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.UI.Viewer.Forms.Managers
Imports LanviRio.Domain.Manifest
Imports LanviRio.Import
Namespace Toolbar
''' <summary>
'''   Toolbar button to open the import dialog.
''' </summary>
Public Class TlbImport : Inherits ToolStripButton

#Region "Dependencies - Constructor"

  Private ReadOnly info As ToolBarInfo
  Private ReadOnly documentFormManager As DocumentPanelManager
  Private ReadOnly docTags As PanTags

  ''' <summary>
  ''' The tooltip is formatted from EntityDefinition.NamePlural when the button is built, so
  ''' info.Manifest must be set by then. Only a manifest is required, so importing works without an
  ''' active document or selection.
  ''' </summary>
  Public Sub New(info As ToolBarInfo,
                 documentFormManager As DocumentPanelManager, docTags As PanTags)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Import01
    Me.ToolTipText = String.Format(LangResource.Import0, info.Manifest.EntityDefinition.NamePlural)
    Me.Image = BitmapResource32x32.page_database
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.info = info
    Me.documentFormManager = documentFormManager
    Me.docTags = docTags
  End Sub

#End Region

#Region "Events"

  Private Sub Clicked(sender As Object, e As EventArgs)
    ' The click only forwards the stored dependencies to the shared OpenImport.
    OpenImport(info.Manifest, documentFormManager, docTags)
  End Sub

  ''' <summary>
  ''' Shared and given every dependency as an argument, so it needs no button instance. The dialog
  ''' is shown modally, and nothing is refreshed unless it returns OK.
  ''' </summary>
  Public Shared Sub OpenImport(manifest As IManifest, documentFormManager As DocumentPanelManager, docTags As PanTags)
    If New ImportPluginsDialog(manifest).ShowDialog() = DialogResult.OK Then
      Dim visibleEntPanel = documentFormManager.GetVisibleEntityPanelOrDefault
      ' The entities are reloaded only when an entity panel is visible. With no panel, this step
      ' is skipped but the tag list below is still refreshed.
      If visibleEntPanel IsNot Nothing Then
        visibleEntPanel.RefreshEntities()
      End If
      ' Runs after every accepted import, whether or not a panel was refreshed.
      docTags.RefreshTagList()
    End If
  End Sub

#End Region

End Class
End Namespace
