Imports System.Net.Http
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.ErrorHandling.My.Resources

''' <summary>
''' Posts error reports and feedback as form fields to the address in the ErrorReportUrl setting
''' (the program's .config file). While no address is set nothing is sent and the user is told
''' so. Both methods return True only when the server accepted the report; a failure is shown.
''' </summary>
Friend Class HttpSend

    Public Function SendErrorByHttp(ex As Exception, name As String, email As String, extra As String, isFatal As Boolean) As Boolean
        Return Post(New Dictionary(Of String, String) From {
            {"type", "error"},
            {"name", name},
            {"email", email},
            {"extra", extra},
            {"fatal", isFatal.ToString},
            {"message", ex.Message},
            {"exception", ex.ToString}})
    End Function

    Public Function SendFeedbackByHttp(name As String, email As String, extra As String) As Boolean
        Return Post(New Dictionary(Of String, String) From {
            {"type", "feedback"},
            {"name", name},
            {"email", email},
            {"extra", extra}})
    End Function

    Private Function Post(fields As Dictionary(Of String, String)) As Boolean
        Dim url As String = My.Settings.ErrorReportUrl
        If String.IsNullOrWhiteSpace(url) Then
            MessageBox.Show(LangResource.NoAddressForReportsIsSetNothingWasSent, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If
        ' Every report says which program and version it comes from and on which system.
        fields.Add("application", My.Application.Info.Title)
        fields.Add("version", My.Application.Info.Version.ToString)
        fields.Add("os", Environment.OSVersion.ToString)
        Try
            Using content As New FormUrlEncodedContent(fields)
                Using response As HttpResponseMessage = HttpClientHelper.GetInstance.PostAsync(url, content).Result
                    response.EnsureSuccessStatusCode()
                End Using
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(String.Format(LangResource.UnableToSendTheReport0, ex.GetBaseException.Message), LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

End Class
