Imports LanviRio.UI.ErrorHandling.My.Resources

''' <summary>
''' The feedback form asking for name, e-mail and a comment, sending them together with the error
''' it was opened for. It closes with OK after sending, as the feedback form does.
''' </summary>
Friend Class FrmCreateErrorReport
    Inherits FrmCreateFeedbackReport

    Private ReadOnly ex As Exception
    Private ReadOnly isFatal As Boolean

    Public Sub New(ex As Exception, isFatal As Boolean)
        MyBase.New()
        Me.ex = ex
        Me.isFatal = isFatal
        Name = "FrmCreateErrorReport"
        Text = LangResource.SendErrorReport
        LblExplain.Text = LangResource.DescribeWhatYouWereDoingWhenTheErrorOccurred
    End Sub

    Protected Overrides Function Send(name As String, email As String, extra As String) As Boolean
        Dim toSend As New HttpSend
        Return toSend.SendErrorByHttp(ex, name, email, extra, isFatal)
    End Function

    Protected Overrides ReadOnly Property ThankYouText As String
        Get
            Return LangResource.ThankYouForYourErrorReport
        End Get
    End Property

End Class
