Imports LanviRio.Common.Helpers

''' <summary>
''' Entry points of the error dialogs. Each error is also written to the console log. An unhandled
''' exception, or one passed to ShowDialog, is shown as fatal (the caller ends the program); a
''' non-critical one as a warning.
''' </summary>
Public Class ErrorLogging

    Public Shared Sub ShowDialog(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs)
        ShowDialog(e.Exception)
    End Sub

    Public Shared Sub ShowDialog(ex As Exception)
        Show(ex, True)
    End Sub

    Public Shared Sub ShowDialogNonCritical(ex As Exception)
        Show(ex, False)
    End Sub

    Public Shared Sub ShowDialogFeedback()
        Using frm As New FrmCreateFeedbackReport
            frm.ShowDialog()
        End Using
    End Sub

    Private Shared Sub Show(ex As Exception, isFatal As Boolean)
        LoggerHelper.WriteOutput("Error", ex.ToString)
        Using frm As New FrmError(ex, Nothing, isFatal)
            frm.ShowDialog()
        End Using
    End Sub

End Class
