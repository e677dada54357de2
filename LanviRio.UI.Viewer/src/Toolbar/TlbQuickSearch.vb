Imports LanviRio.UI.Viewer.My.Resources

Namespace Toolbar
''' <summary>
'''   Toolbar button to open a dialog to search for entities.
''' </summary>
Public Class TlbQuickSearch : Inherits ToolStripButton
#Region "Dependencies - Constructor"

  ''' <summary>
  ''' The only dependency; the button holds no search state of its own.
  ''' </summary>
  Private ReadOnly frmMain As FrmMain

  Public Sub New(info As ToolBarInfo, frmMain As FrmMain)
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.QuickSearch0Database
    Me.ToolTipText = LangResource.QuickSearchDatabase
    Me.Image = BitmapResource32x32.zoom_mirror_lightning
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.frmMain = frmMain
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Hands the click entirely to FrmMain.OpenQuickSearchForm. Only a manifest is required, so it
  ''' works without an active document or selection.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    frmMain.OpenQuickSearchForm()
  End Sub

#End Region
End Class
End Namespace
