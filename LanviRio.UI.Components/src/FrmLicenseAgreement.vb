Imports LanviRio.Common.Helpers
Imports LanviRio.Settings

''' <summary>
''' Modal licence dialog; it closes with DialogResult Yes or No, which
''' LicenseController.IsLicenseAccepted reads to decide acceptance.
''' </summary>
Public Class FrmLicenseAgreement

    Private ReadOnly FormHelp As Common.FormHelpHelper

    Public Sub New()
        FormHelp = New Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.Default)
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()
        ' Runs after InitializeComponent because the caption loaded from resources is a format
        ' string whose {0} receives the application title.
        Text = String.Format(Text, My.Application.Info.Title)
        TxtLicense.Rtf = LicenseController.GetLicense()
    End Sub

    Private Sub BtnAccept_Click(sender As Object, e As EventArgs) Handles BtnAccept.Click
        ' Yes is the only result treated as acceptance; closing the window any other way leaves
        ' Cancel, which counts as declining.
        DialogResult = DialogResult.Yes
        Close()
    End Sub

    Private Sub BtnDecline_Click(sender As Object, e As EventArgs) Handles BtnDecline.Click
        DialogResult = DialogResult.No
        Close()
    End Sub

End Class

Public Class LicenseController

    ''' <summary>
    ''' Checks the stored setting, then the registry, then asks the user; each acceptance is written
    ''' back to the setting, so later calls return at the first check.
    ''' </summary>
    Public Shared Function IsLicenseAccepted(licenseSetting As ILicenseAgreement) As Boolean
        If Not licenseSetting.LicenseAgreementAccepted Then
            'Try Reg
            '17.11.2024 - Program crashes if not run as Admin
            Try
                ' A missing key or value yields Nothing, and only text exactly "1" counts; any
                ' exception while reading falls through to the dialog.
                Dim regVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Database Application Pro 8", "AcceptedEula", Nothing)
                If regVal IsNot Nothing AndAlso regVal.ToString = "1" Then
                    licenseSetting.LicenseAgreementAccepted = True
                    Return True
                End If
            Catch ex As Exception
                'Ignore
            End Try
        Else
            Return True
        End If
        'If Reg not accepted or reg is not set, ask the user by showing an dialog
        If Not licenseSetting.LicenseAgreementAccepted Then
            Using frm As New FrmLicenseAgreement
                If (frm.ShowDialog() = DialogResult.Yes) Then
                    licenseSetting.LicenseAgreementAccepted = True
                    Return True
                End If
            End Using
        End If
        'If not accepted return false
        Return False
    End Function

    Public Shared Function GetLicense() As String
        Dim Assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim name = Assembly.GetName().Name.ToString()

        ' The resource name must match the embedded file exactly, or no stream is returned and the
        ' reader cannot be built.
        Using reader As New System.IO.StreamReader(Assembly.GetManifestResourceStream("LanviRio.UI.Components.License.rtf"))
            Return reader.ReadToEnd
        End Using

    End Function

End Class
