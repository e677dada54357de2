#Region " Imports "

Imports System.ComponentModel
Imports System.Windows.Forms

Imports LanviRio.Common
Imports LanviRio.Common.Language.MLHelper
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Constants

#End Region

Public Partial Class FrmAppUpdated 
    Inherits Form

    Private ReadOnly FormHelp As FormHelpHelper = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#Region " Constructor "

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization below
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        Me.LblAppName.Text = _
            String.Format(Me.LblAppName.Text, _
            My.Application.Info.Title)
        Me.LblDonateDesc.Text = _
            String.Format(Me.LblDonateDesc.Text, _
            My.Application.Info.Title)
        Me.LblMessage.Text = _
            String.Format(Me.LblMessage.Text, _
            My.Application.Info.Title, _
            My.Application.Info.Version.ToString())

        ' Limits LblMessage to the form's width at this point and to 900 pixels in height.
        Me.LblMessage.MaximumSize = New Size( _
            Me.Width, 900)
    End Sub

#End Region

#Region " BtnOK_Click "

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub

#End Region

#Region " LblDonateLink_LinkClicked "

    Private Sub LblDonateLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LblDonateLink.LinkClicked
        ' Any prompt or navigation happens inside MessageBoxHelper.
        MessageBoxHelper.ShowMessageboxVisitDonate()

    End Sub

#End Region

#Region " FrmAppUpdated_Closing "

    ''' <summary>
    ''' Handles FormClosing, so the OK button and the title-bar close both clear the stored flag.
    ''' This keeps the notice from appearing again until that setting is set to True once more.
    ''' </summary>
    Private Sub FrmAppUpdated_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.FormClosing
        'Don't show me the next time we load app
        Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.AppUpdated = False
    End Sub

#End Region

End Class
