Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.UI.Viewer.Forms

Namespace Toolbar
''' <summary>
'''   Toolbar button to open a dialog to create a new entity.
''' </summary>
Public Class TlbNewEntity : Inherits ToolStripButton

#Region "Dependencies - Constructors"

  Private ReadOnly entityFormManager As EntityFormManager

  ''' <summary>
  ''' The tooltip is formatted from info.Manifest.EntityDefinition.Name here in the constructor, so
  ''' a manifest must already be loaded when the button is created. The text is not updated later.
  ''' Only entityFormManager is kept; info is not stored.
  ''' </summary>
  Public Sub New(info As ToolBarInfo, entityFormManager As EntityFormManager)
    MyBase.New()
    ' Initialize events
    AddHandler Me.Click, AddressOf Clicked
    ' Initialize required status
    info.RequiredControl.SetIsManifestRequired(Me, True)

    ' Initialize properties
    Me.Text = LangResource.New01
    Me.ToolTipText = String.Format(LangResource.New0ToolTip, info.Manifest.EntityDefinition.Name)
    Me.Image = BitmapResource32x32.page_add
    Me.TextImageRelation = TextImageRelation.ImageAboveText

    ' Initialize dependencies
    Me.entityFormManager = entityFormManager
  End Sub

#End Region

#Region "Events"

  ''' <summary>
  ''' Opens the entity form with no arguments; building and saving the new record is left entirely
  ''' to entityFormManager.
  ''' </summary>
  Private Sub Clicked(sender As Object, e As EventArgs)
    entityFormManager.ShowEntityForm()
  End Sub

#End Region

End Class
End Namespace
