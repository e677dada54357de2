Imports System.Windows.Forms
Imports LanviRio.Common.Helpers

''' <summary>
''' User control with a preview swatch, a browse button and a clear button; every assignment to
''' Color repaints the swatch, updates the clear button and raises ColorChanged.
''' </summary>
Public Class ColorField
    Public Event ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Using graphics As Drawing.Graphics = Me.CreateGraphics
            Me.BtnColorBrowse.Image = ImageScalingHelper.ScaleImage(Me.BtnColorBrowse.Image, graphics)
            Me.BtnColorClear.Image = ImageScalingHelper.ScaleImage(Me.BtnColorClear.Image, graphics)
        End Using
    End Sub

    Private _Color As Drawing.Color
    Property Color As Drawing.Color
        Get
            Return Me._Color
        End Get
        Set(ByVal _Color As Drawing.Color)
            ' The setter does not check for an unchanged value, so assigning the same color still
            ' raises ColorChanged.
            Me._Color = _Color
            Me.PreviewColor()
            Me.OnColorChanged()
        End Set
    End Property

    Private Sub OnColorChanged()
        RaiseEvent ColorChanged(Me, New System.EventArgs())
    End Sub

    Private Sub PreviewColor()
        Me.PicColorPreview.BackColor = Me.Color
        ' Nothing here is the empty Color, so the clear button is disabled once the field is
        ' cleared and enabled for any chosen color.
        Me.BtnColorClear.Enabled = Not (Me.Color = Nothing)
    End Sub

    Private Sub BrowseColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnColorBrowse.Click
        Using selDialog As New ColorDialog
            selDialog.AllowFullOpen = True
            selDialog.FullOpen = True
            ' The dialog opens on the current color; on Cancel the stored color is left as it was.
            selDialog.Color = Me.Color

            If selDialog.ShowDialog = DialogResult.OK Then
                Me.Color = selDialog.Color

            End If
        End Using
    End Sub

    Private Sub PicColorPreview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicColorPreview.DoubleClick
        ' Double-clicking the swatch opens the same dialog as the browse button.
        BrowseColor(sender, e)
    End Sub

    Private Sub BtnColorClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnColorClear.Click
        ' Stores the empty Color, which resets the swatch BackColor to its default and still
        ' raises ColorChanged.
        Me.Color = Nothing
    End Sub

    Private Sub ColorField_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' Both buttons are made as tall as the swatch on every layout pass, so the three stay
        ' level in the row.
        Me.BtnColorBrowse.Height = Me.PicColorPreview.Height
        Me.BtnColorClear.Height = Me.PicColorPreview.Height
    End Sub
End Class
