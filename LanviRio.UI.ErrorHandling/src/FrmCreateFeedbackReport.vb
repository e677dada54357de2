Imports LanviRio.UI.ErrorHandling.My.Resources
Friend Class FrmCreateFeedbackReport
    ReadOnly FormHelp As New Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.None)

    Public Sub New()
        ' Font is adjusted before InitializeComponent runs, so the controls created there start
        ' from the adjusted font.
        Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()
    End Sub
    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click

        ' In VB, comparing a string to Nothing treats Nothing as an empty string, so an empty or
        ' whitespace-only e-mail fails here. The e-mail is checked before the name, so when both
        ' are empty only the e-mail warning shows.
        If TxtEmail.Text.Trim = Nothing Then
            MessageBox.Show(LangResource.PleaseFillTheEmailField, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If TxtName.Text.Trim = Nothing Then
            MessageBox.Show(LangResource.PleaseFillTheNameField, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        'Rückmeldung senden
        ' Name and e-mail are sent as typed, and only the comment is trimmed.
        Dim result As Boolean = Send(TxtName.Text, TxtEmail.Text, TxtExtra.Text.Trim)
        If result Then
            MessageBox.Show(ThankYouText, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' This line is reached whether or not the send succeeded. A False result closes the dialog
        ' with OK but without the thank-you message.
        DialogResult = DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Sends what the user typed; FrmCreateErrorReport sends it with its error instead.
    ''' </summary>
    Protected Overridable Function Send(name As String, email As String, extra As String) As Boolean
        Dim toSend As New HttpSend
        Return toSend.SendFeedbackByHttp(name, email, extra)
    End Function

    Protected Overridable ReadOnly Property ThankYouText As String
        Get
            Return LangResource.ThankYouForSharingYourFeedback
        End Get
    End Property
End Class
