Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.ErrorHandling.My.Resources

''' <summary>
''' Fills the error dialog from an exception: it picks the error or warning icon from the fatal
''' flag, shows the caller's message or the exception's own, and writes the message and stack trace
''' of the exception and its first inner exception into the read-only details box. The exception and
''' fatal flag are kept in fields so both send buttons report the same error, either through a
''' separate report form or anonymously over HTTP.
''' </summary>
Friend Class FrmError
    Private ReadOnly ex As Exception
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Default)
    Private _IsFatal As Boolean

    Public Sub New(ex As Exception, message As String, isFatal As Boolean)
        'Font adjusting must be done before InitializeComponent, otherwise the resize with AutoSize controls looks wrong
        Font = FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()
        Dim fontBold As New Font(DefaultFont, FontStyle.Bold)
        LblExplain1.Font = fontBold
        LblExplain2.Font = fontBold
        LblExplain3.Font = fontBold

        'affichage des label
        Me.ex = ex
        _IsFatal = isFatal
        ' This runs before the fatal suffix is appended, so only the resource text is treated as a
        ' format string, with the application title filling its placeholder.
        LblExplain1.Text = String.Format(LblExplain1.Text, My.Application.Info.Title)

        'Manage the fatal or not fatal exception
        If isFatal Then
            PicImage.Image = SystemIcons.Error.ToBitmap
            LblExplain1.Text += Space(1) & LangResource.TheApplicationWillBeClosed
        Else
            PicImage.Image = SystemIcons.Exclamation.ToBitmap
        End If

        ' In VB, comparing with Nothing is also true for an empty string, so an empty message
        ' falls back to ex.Message as well.
        If message = Nothing Then
            LblMessage.Text = ex.Message
        Else
            LblMessage.Text = message
        End If

        Dim builder As New StringBuilder
        builder.Append(LangResource.MessageErrorReport & vbNewLine)
        builder.Append(ex.Message & vbNewLine & vbNewLine)

        builder.Append(LangResource.StacktraceErrorReport & vbNewLine)
        builder.Append(ex.StackTrace & vbNewLine)

        ' Only one level of inner exception goes into the details; deeper inner exceptions are not
        ' walked.
        If ex.InnerException IsNot Nothing Then
            builder.Append(vbNewLine)
            builder.Append("Inner exception:" & Space(1) & LangResource.MessageErrorReport & vbNewLine)
            builder.Append(ex.InnerException.Message & vbNewLine & vbNewLine)

            builder.Append("Inner exception:" & Space(1) & LangResource.StacktraceErrorReport & vbNewLine)
            builder.Append(ex.InnerException.StackTrace & vbNewLine)
        End If

        TxtStack.Text = builder.ToString
    End Sub

    Public ReadOnly Property IsFatal As Boolean
        Get
            Return _IsFatal
        End Get
    End Property

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub

    Private Sub BtnSend_Click(sender As Object, e As EventArgs) Handles BtnSend.Click
        Using errForm As New FrmCreateErrorReport(ex, IsFatal)
            errForm.ShowDialog()
            ' If the report form is cancelled, the button stays enabled so the user can try again;
            ' after an OK result it is disabled.
            BtnSend.Enabled = errForm.DialogResult <> DialogResult.OK
        End Using
    End Sub

    Private Sub BtnSendAnon_Click(sender As Object, e As EventArgs) Handles BtnSendAnon.Click
        Dim httpSend As New HttpSend
        Dim result = httpSend.SendErrorByHttp(ex, LangResource.Anonymous, LangResource.Anonymous, LangResource.Anonymous, IsFatal)
        If result Then
            MessageBox.Show(LangResource.ThankYouForYourErrorReport, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' The button is disabled whether or not the send succeeded; the thank-you box appears only
        ' when SendErrorByHttp returns True.
        BtnSendAnon.Enabled = False
    End Sub

End Class
