Imports LanviRio.Common
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common.Helpers

''' <summary>
''' Modal dialog that shows the server settings as read-only text and collects credentials. After it
''' closes with OK, the caller reads Username and Password.
''' </summary>
Public Class FrmSendSmtpEmailsPrompt
    ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Smtp)

    Public Sub New(export As ExportEmailSmtp)

        ' Set the font to support different font size for different font set (CHT/CHS/JP/ENU)
        Font = FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()

        ' Display server information
        TxtServerAddress.Text = $"{export.SmtpServerAddress} (Port : {export.SmtpServerPort} ; Use SSL : {export.SmtpUseSsl})"
        ' Setting the text here raises TextChanged, which copies it into _Username. That is why
        ' the prefilled name is returned even if the user never edits it. If SmtpUsername is empty
        ' or Nothing, the text does not change and _Username stays Nothing.
        TxtUsername.Text = export.SmtpUsername
    End Sub

    ''' <summary>
    ''' These fields are kept in sync only by the TextChanged handlers. Password stays Nothing until
    ''' the user types into its box.
    ''' </summary>
    Private _Username As String
    Private _Password As String

    ReadOnly Property Username As String
        Get
            Return _Username
        End Get
    End Property

    ReadOnly Property Password As String
        Get
            Return _Password
        End Get
    End Property

    Private Sub TxtUsername_TextChanged(sender As Object, e As EventArgs) Handles TxtUsername.TextChanged
        _Username = TxtUsername.Text
    End Sub

    Private Sub TxtPassword_TextChanged(sender As Object, e As EventArgs) Handles TxtPassword.TextChanged
        _Password = TxtPassword.Text
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' Setting DialogResult on a modal form closes it and returns this value from ShowDialog.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Enter confirms the dialog from any focused control. Escape is not
    ''' handled here.
    ''' </summary>
    Private Sub FrmSendEmailsPrompt_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Focus goes to the password box because the server and user name are already filled in.
    ''' </summary>
    Private Sub FrmSendEmailsPrompt_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TxtPassword.Focus()
    End Sub
End Class
