Imports LanviRio.Domain
Imports LanviRio.Domain.Settings
Imports LanviRio.UI.Components.Controls.ExtendedBasis

Public Class TextTabPage
    Inherits TabPage

    ''' <summary>
    ''' Indexes into the ImageList of the TabControl that hosts the page. The icon shows whether
    ''' the record has text.
    ''' </summary>
    Private Const IMG_IDEX_HAS_TEXT = 2
    Private Const IMG_IDEX_HAS_NO_TEXT = 3

    Private WithEvents txtText As TextBox

    Public Sub New(ByVal name As String)
        MyBase.New()
        SuspendLayout()
        Text = name
        ' The page starts with the has-text icon before any text is set.
        ImageIndex = IMG_IDEX_HAS_TEXT
        txtText = New TextBoxReadOnly()
        With txtText
            .Multiline = True
            .ReadOnly = True
            .BackColor = SystemColors.Info
            .Dock = DockStyle.Fill
            .ScrollBars = ScrollBars.Both
            .AllowDrop = True
            .BorderStyle = BorderStyle.None
        End With
        Controls.Add(txtText)
        ResumeLayout()
    End Sub

    ''' <summary>
    ''' Empties the box but leaves ImageIndex as it was.
    ''' </summary>
    Public Sub Clear()
        txtText.Text = Nothing
    End Sub

    Public Sub SetText(ByVal text As String)
        ' Only Nothing switches to the no-text icon. An empty string still counts as text, so
        ' "" shows index 2 and Nothing shows index 3.
        If text Is Nothing Then
            txtText.Text = Nothing
            ImageIndex = IMG_IDEX_HAS_NO_TEXT
        Else
            txtText.Text = text
            ImageIndex = IMG_IDEX_HAS_TEXT
        End If
    End Sub

End Class
