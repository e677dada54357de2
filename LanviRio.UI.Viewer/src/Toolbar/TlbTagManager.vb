Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain.Tag
Imports LanviRio.UI.Viewer.Forms.Managers

Namespace Toolbar
''' <summary>
'''   Toolbar button for the tag manager.
''' </summary>
Public Class TlbTagManager : Inherits ToolStripButton
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' Kept because Clicked reads info.Manifest when the button is pressed, not when it is built, so
  ''' the dialog always gets the manifest current at that moment.
  ''' </summary>
  Private ReadOnly info As ToolBarInfo
  Private ReadOnly docTags As PanTags

  ''' <summary>
  ''' Registers the button with info.RequiredControl as requiring a manifest. info is used before it
  ''' is stored, so it must not be Nothing.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, docTags As PanTags)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Tag0Manager
    Me.ToolTipText = LangResource.TagManager
    Me.Image = BitmapResource32x32.tag_blue_edit
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.info = info
    Me.docTags = docTags
  End Sub

#End Region

#Region "Events"

  Private Sub Clicked(sender As Object, e As EventArgs)
    ' The dialog is modal and is disposed by Using when it closes. Only an OK result makes docTags
    ' reload its tag list; Cancel or closing the window leaves the tag panel unchanged.
    Using frm As New LanviRio.UI.Viewer.Forms.Managers.FrmTagManager(info.Manifest)
      If frm.ShowDialog = DialogResult.OK Then
        docTags.RefreshTagList()
      End If
    End Using
  End Sub

#End Region

End Class
End Namespace
