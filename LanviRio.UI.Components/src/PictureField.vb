Imports System.ComponentModel
Imports System.IO
Imports System.Net.Http
Imports LanviRio.Common

''' <summary>
''' A user control that holds one bitmap and lets the user set it from a file dialog, a double-click
''' on the preview, a dropped file or http link, or the clipboard, and also clear or copy it. Every
''' incoming image goes through UpdatePicture, which ignores Nothing, scales down anything larger
''' than MaximumPictureSize, and then assigns Picture. The Picture setter is the single point that
''' refreshes the preview, updates the button states and raises PictureChanged. Clearing assigns
''' Nothing straight to the setter, so it skips the size check.
''' </summary>
Public Class PictureField
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Dim g As Graphics = CreateGraphics
        ' Each button icon is replaced by the result of ImageScalingHelper.ScaleImage for this
        ' control's Graphics, so all four icons are handled the same way.
        BtnPictureBrowse.Image = Helpers.ImageScalingHelper.ScaleImage(BtnPictureBrowse.Image, g)
        BtnPictureCopy.Image = Helpers.ImageScalingHelper.ScaleImage(BtnPictureCopy.Image, g)
        BtnPictureDelete.Image = Helpers.ImageScalingHelper.ScaleImage(BtnPictureDelete.Image, g)
        BtnPicturePaste.Image = Helpers.ImageScalingHelper.ScaleImage(BtnPicturePaste.Image, g)
        g.Dispose()
        PicPicture.TabIndex = 1
    End Sub

    'Expose UC Properties
    Public Event PictureChanged(sender As Object, e As EventArgs)
    Private _Picture As Bitmap
    ''' <summary>
    ''' Every assignment refreshes the preview and raises PictureChanged, even when the value is
    ''' Nothing or unchanged. Assigning here directly bypasses the size limit, because scaling
    ''' happens only in UpdatePicture.
    ''' </summary>
    Public Property Picture As Bitmap
        Get
            Return _Picture
        End Get
        Set(value As Bitmap)
            _Picture = value
            PreviewImage()
            OnPictureChanged()
        End Set
    End Property

    ''' <summary>
    ''' The 500 by 500 default is read only when a new image arrives, so changing it later does not
    ''' rescale the picture already held.
    ''' </summary>
    Private _MaximumPictureSize As Size = New Size(500, 500)
    Public Property MaximumPictureSize As Size
        Get
            Return _MaximumPictureSize
        End Get
        Set(value As Size)
            _MaximumPictureSize = value
        End Set
    End Property

    Private Sub OnPictureChanged()
        RaiseEvent PictureChanged(Me, New EventArgs)
    End Sub
    Private Sub PreviewImage()
        PicPicture.Image = _Picture
        ' Delete and Copy are usable only while a picture is held, while Browse and Paste stay
        ' enabled.
        BtnPictureDelete.Enabled = (_Picture IsNot Nothing)
        BtnPictureCopy.Enabled = (_Picture IsNot Nothing)
    End Sub

    Private Sub OpenPictureEditor(sender As Object, e As EventArgs) Handles BtnPictureBrowse.Click, PicPicture.DoubleClick
        UpdatePicture(GetValidImageFromDisk())
    End Sub

    ''' <summary>
    ''' A Nothing argument, from a cancelled dialog or a failed load, leaves the current picture
    ''' untouched. For example, an 800 by 300 image with the default limit is too large because 800
    ''' exceeds 500, so it is passed to PictureHelper.ScaleImage with the limit before being stored.
    ''' </summary>
    Private Sub UpdatePicture(newPicture As Bitmap)
        If newPicture IsNot Nothing Then
            If IsPictureTooLarge(newPicture) Then
                newPicture = Helpers.PictureHelper.ScaleImage(newPicture, MaximumPictureSize)
            End If

            Me.Picture = newPicture
        End If
    End Sub
    Private Sub ClearPicture() Handles BtnPictureDelete.Click
        Picture = Nothing
    End Sub
    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled, and also when loading fails, after OpenImage
    ''' has shown a message.
    ''' </summary>
    Public Function GetValidImageFromDisk() As Bitmap
        Dim sDialog As New OpenFileDialog
        sDialog.Title = Language.My.Resources.LangResource.SelectPictureFromDisk
        sDialog.Multiselect = False
        sDialog.FileName = String.Empty
        sDialog.Filter = Language.My.Resources.LangResource.Images + " (JPG,GIF,PNG,BMP)|*.jpg;*.png;*.bmp;*.gif"
        Using sDialog
            If sDialog.ShowDialog <> DialogResult.OK Then
                Return Nothing
            Else
                Return OpenImage(sDialog.FileName)
            End If
        End Using
    End Function

    ''' <summary>
    ''' On any load error the user sees the message together with the exception text, and Nothing is
    ''' returned.
    ''' </summary>
    Private Function OpenImage(path As String) As Bitmap
        Dim p As Bitmap = Nothing
        Try
            p = New Bitmap(path)
        Catch ex As Exception
            MessageBox.Show(Language.My.Resources.LangResource.UnableToLoadPictureFromDisk + Environment.NewLine + Environment.NewLine + ex.Message)
        End Try

        Return p
    End Function
    ''' <summary>
    ''' Either dimension alone can trigger scaling, and an exact match does not, so 500 by 500 is
    ''' kept as is.
    ''' </summary>
    Private Function IsPictureTooLarge(pic As Image) As Boolean
        If pic Is Nothing Then Return False
        Return (pic.Size.Height > MaximumPictureSize.Height Or pic.Size.Width > MaximumPictureSize.Width)
    End Function

    ''' <summary>
    ''' The check is case-sensitive, so callers lower-case the path first. It looks only at the
    ''' literal end of the string, which means a link ending in a query string is rejected.
    ''' </summary>
    Private Function ValidExtension(path As String) As Boolean
        Return (path.EndsWith(".jpg") Or path.EndsWith(".png") Or path.EndsWith(".bmp") Or path.EndsWith(".gif"))
    End Function

    ''' <summary>
    ''' Only the first dropped file is considered. The Copy effect is granted only for a supported
    ''' extension, or for text that starts with http and ends in one, and otherwise the effect is
    ''' left unchanged.
    ''' </summary>
    Private Sub PictureField_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'Disk Path Files Drop
            Dim pFiles As String() = e.Data.GetData(DataFormats.FileDrop)
            If pFiles IsNot Nothing And pFiles.Length > 0 Then
                Dim fLower As String = pFiles(0).ToLower

                If ValidExtension(fLower) Then
                    e.Effect = DragDropEffects.Copy
                End If
            End If
        ElseIf (e.Data.GetDataPresent(DataFormats.StringFormat)) Then
            Dim sString As String = CType(e.Data.GetData(DataFormats.StringFormat), String).ToLower
            If sString.StartsWith("http") And ValidExtension(sString) Then
                e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    ''' <summary>
    ''' The file branch repeats the DragEnter test before loading. The text branch downloads the
    ''' dropped string as given, waiting synchronously on the shared HttpClient, and any download or
    ''' decode error leaves p as Nothing, so the current picture is kept.
    ''' </summary>
    Private Sub PictureField_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'Disk Path Files Drop
            Dim pFiles As String() = e.Data.GetData(DataFormats.FileDrop)
            If pFiles IsNot Nothing And pFiles.Length > 0 Then
                Dim fLower As String = pFiles(0).ToLower

                If ValidExtension(fLower) Then
                    UpdatePicture(OpenImage(pFiles(0)))
                End If
            End If
        ElseIf (e.Data.GetDataPresent(DataFormats.StringFormat)) Then
            Dim hClient As HttpClient = Helpers.HttpClientHelper.GetInstance
            Dim sString As String = CType(e.Data.GetData(DataFormats.StringFormat), String)

            Dim p As Bitmap = Nothing
            Try
                Dim pData = hClient.GetByteArrayAsync(sString).Result
                ' The decoded image is copied into a new Bitmap, so the result does not depend on
                ' the MemoryStream it was read from.
                Using ms As New MemoryStream(pData), img As Image = Image.FromStream(ms)
                    p = New Bitmap(img)
                End Using
            Catch ex As Exception

            End Try


            If p IsNot Nothing Then
                UpdatePicture(p)
            End If
        End If
    End Sub

    Private Sub BtnPictureCopy_Click(sender As Object, e As EventArgs) Handles BtnPictureCopy.Click
        If Picture IsNot Nothing Then
            Windows.Forms.Clipboard.SetImage(Picture)
        End If
    End Sub

    ''' <summary>
    ''' Clipboard images that are not a Bitmap are ignored, as are any errors raised while reading
    ''' the clipboard.
    ''' </summary>
    Private Sub PastePicture() Handles BtnPicturePaste.Click
        If Windows.Forms.Clipboard.ContainsImage Then
            Try
                Dim pasteImg = Windows.Forms.Clipboard.GetImage
                If TypeOf (pasteImg) Is Bitmap Then
                    Dim pasteBitmap As Bitmap = pasteImg
                    UpdatePicture(pasteBitmap)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Console.WriteLine(keyData)
        ' Ctrl+V pastes while focus is anywhere inside the control, and the key is still passed on
        ' to the base handler afterwards.
        If keyData = (Keys.Control Or Keys.V) Then
            PastePicture()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub PictureField_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' The width is recomputed on every layout from the browse button's position. For example,
        ' a Left of 200 gives a width of 201, so the preview follows the buttons when the control
        ' is resized.
        PicPicture.Width = BtnPictureBrowse.Left + 1
    End Sub
End Class
