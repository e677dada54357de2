Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components.My.Resources

''' <summary>
''' About dialog of both programs: the program's title, version, copyright and description (all
''' from the entry assembly, as FrmSplashScreen shows them) and the licence agreement it was
''' accepted under. Closing it changes nothing.
''' </summary>
Public Class FrmAbout

    Public Sub New()
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        Me.Text = String.Format(LangResource.About0, My.Application.Info.Title)
        LblAppName.Text = My.Application.Info.Title
        LblVersion.Text = String.Format(LangResource.Version0, My.Application.Info.Version)
        LblCopyright.Text = My.Application.Info.Copyright
        LblDescription.Text = My.Application.Info.Description
        BtnClose.Text = LangResource.Close
        TxtLicense.Rtf = LicenseController.GetLicense()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

End Class
