Imports System.ComponentModel

Imports System.Windows.Forms

Imports LanviRio.UI.Components.Controls.ExtendedBasis

''' <summary>
''' Class PictureTabPage
''' </summary>
Public Class PictureTabPage
    Inherits TabPage

    ''' <summary>
    ''' Index into the owning TabControl's ImageList, which chooses the tab icon for a page with or
    ''' without a picture.
    ''' </summary>
    Private Const IMG_IDEX_HAS_PICTURE As Integer = 0
    Private Const IMG_IDEX_HAS_NO_PICTURE As Integer = 1

    ''' <summary>
    ''' The ContextMenuStrip associated with the PictureBox
    ''' </summary>
    Private WithEvents cmsMain As New ContextMenuStrip
    Private WithEvents cmsMainCopy As New ToolStripMenuItem

    Private _pictureBox As PictureBoxEx

    ''' <summary>
    ''' Layout is suspended while the picture box and its copy menu are added. The page starts with
    ''' the has-picture icon until SetPicture changes it.
    ''' </summary>
    Public Sub New(ByVal name As String)
        MyBase.SuspendLayout()
        text = name
        imageindex = IMG_IDEX_HAS_PICTURE

        PictureBox = New PictureBoxEx With {.AutoSizePicture = True, .Dock = DockStyle.Fill, _
                                          .AllowDrop = True, .BorderStyle = BorderStyle.None}
        Controls.Add(PictureBox)

        With cmsMainCopy
            .Text = My.Resources.LangResource.CopyImage
            .Image = My.Resources.BitmapResource.clipboard_sign
        End With

        cmsMain.Items.Add(cmsMainCopy)
        PictureBox.ContextMenuStrip = cmsMain

        MyBase.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Gets the PictureBox
    ''' </summary>
    ''' <value>PictureBox which PictureField will be drawn in</value>
    ''' <returns>The PictureBox whichs PictureField is drawn in</returns>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PictureBox() As PictureBoxEx
        Get
            Return _pictureBox
        End Get
        Private Set(ByVal value As PictureBoxEx)
            _pictureBox = value
        End Set
    End Property

    ''' <summary>
    ''' Removes the image but leaves the tab icon as it was, since only SetPicture switches the
    ''' icon.
    ''' </summary>
    Public Sub Clear()
        PictureBox.Image = Nothing
    End Sub

    ''' <summary>
    ''' A Nothing bitmap empties the box and shows the no-picture icon. Any other bitmap is
    ''' displayed and brings back the has-picture icon.
    ''' </summary>
    Public Sub SetPicture(ByVal value As Bitmap)
        If value Is Nothing Then
            PictureBox.Image = Nothing
            imageindex = IMG_IDEX_HAS_NO_PICTURE
        Else
            pictureBox.image = value
            imageindex = IMG_IDEX_HAS_PICTURE
        End If
    End Sub
    ''' <summary>
    ''' Handles the Opening event of the cmsMain control
    ''' </summary>
    ''' <remarks>Enables copying only when a picture is shown</remarks>
    Private Sub ContextMenuOpening() Handles cmsMain.Opening
        cmsMainCopy.Enabled = PictureBox.Image IsNot Nothing
    End Sub

    ''' <summary>
    ''' Handles the Click event of the cmsMainCopy control
    ''' </summary>
    Private Sub CopyPictureToClipboard() Handles cmsMainCopy.Click
        ' Repeats the check made when the menu opens, so a click while the box is empty does
        ' nothing.
        If PictureBox.Image IsNot Nothing Then
            My.Computer.Clipboard.SetImage(PictureBox.Image)
        End If
    End Sub

End Class
