Imports LanviRio.UI.Viewer.My.Resources

Namespace Toolbar
''' <summary>
'''   Toolbar button to open the search dialog.
''' </summary>
Public Class TlbSearch : Inherits ToolStripButton
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' The only dependency; the click is handed to it unchanged.
  ''' </summary>
  Private ReadOnly frmMain As FrmMain

  Public Sub New(info As ToolBarInfo, frmMain As FrmMain)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.Search0Database
    Me.ToolTipText = LangResource.SearchDatabase
    Me.Image = BitmapResource32x32.zoom_mirror
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.frmMain = frmMain
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Opens the full search form through FrmMain. Like the quick search, it needs only a manifest
  ''' and no active document or selection.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    frmMain.OpenSearchForm()
  End Sub

#End Region

End Class
End Namespace
