Imports LanviRio.Common.Language

Namespace Helpers

    ''' <summary>
    ''' Shows the application's standard localized message boxes and opens its fixed web pages.
    ''' Prompt methods return the DialogResult the user chose; the dirty-data prompt feeds
    ''' FormClosingHelper.OnClosing, which acts on Yes, No and Cancel. The Visit methods show no
    ''' box: each builds an Extern.ProcessStartHelper with a fixed web address and starts it. The
    ''' exported-file and exported-folder prompts launch the given path on Yes and turn launch
    ''' failures into an error box instead of throwing.
    ''' </summary>
    Public Class MessageBoxHelper

        Public Shared Function ShowMessageboxDirtyData(allowCancel As Boolean) As System.Windows.Forms.DialogResult
            ' YesNo is the default and Cancel is added only on request, so without it the user
            ' must either save or discard.
            Dim mb As MessageBoxButtons = MessageBoxButtons.YesNo
            If allowCancel Then
                mb = MessageBoxButtons.YesNoCancel
            End If
            Return MessageBox.Show(My.Resources.LangResource.DoYouWantToSaveTheCurrentChanges, My.Resources.LangResource.Message, mb, MessageBoxIcon.Warning)
        End Function

        Public Shared Function ShowMessageboxAppExit() As System.Windows.Forms.DialogResult
            Return MessageBox.Show(My.Resources.LangResource.DoYouWantToCloseTheApplication, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End Function

        Public Shared Function ShowMessageboxAppExitPendingChanges() As System.Windows.Forms.DialogResult
            Return MessageBox.Show(My.Resources.LangResource.DoYouWantToCloseTheApplicationWithoutSavingThePendingChangesTheChangesWillBeLost, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End Function

        Public Shared Function ShowMessageboxCloseDatabasePendingChanges() As System.Windows.Forms.DialogResult
            Return MessageBox.Show(My.Resources.LangResource.DoYouWantToCloseTheDatabaseWithoutSavingThePendingChangesTheChangesWillBeLost, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        End Function

        Public Shared Function ShowMessageboxExportNoEntities() As System.Windows.Forms.DialogResult
            Return MessageBox.Show(My.Resources.LangResource.NoEntitiesProvidedExportWillBeAborted, My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

        Public Shared Function ShowMessageboxShowPid() As System.Windows.Forms.DialogResult
            ' The PID0 resource is a format string whose placeholder receives the current process
            ' id.
            Return MessageBox.Show(String.Format(My.Resources.LangResource.PID0, Process.GetCurrentProcess.Id), My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

        Public Shared Sub ShowMessageboxVisitWebsite()
            ' Each Visit method starts its page the same way and differs only in the fixed address
            ' it passes.
            Dim ph As New Extern.ProcessStartHelper(True, "https://vendor.example", Nothing)
            ph.Start()
        End Sub

        Public Shared Sub ShowMessageboxVisitDonate()
            Dim ph As New Extern.ProcessStartHelper(True, "https://vendor.example/donate.html", Nothing)
            ph.Start()
        End Sub

        Public Shared Sub ShowMessageboxVisitHelpAndSupport()
            Dim ph As New Extern.ProcessStartHelper(True, "https://vendor.example/support.html", Nothing)
            ph.Start()
        End Sub

        Public Shared Sub ShowMessageboxVisitHelpTopics()
            Dim ph As New Extern.ProcessStartHelper(True, "https://docs.vendor.example", Nothing)
            ph.Start()
        End Sub

        Public Shared Function ShowMessageboxOpenExportedFile(path As String) As System.Windows.Forms.DialogResult
            Dim msgResult = MessageBox.Show(My.Resources.LangResource.OpenExportedFile, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Only a Yes answer launches the path; No returns at once.
            If msgResult = DialogResult.Yes Then
                ' Launch errors are shown with the exception message and are not rethrown, so the
                ' caller still receives Yes even when the file failed to open.
                Try
                    Dim ph As New Extern.ProcessStartHelper(False, Nothing, path)
                    ph.Start()
                Catch ex As Exception
                    MessageBox.Show(String.Format(My.Resources.LangResource.ErrorWhenLaunchingExportedFile0, ex.Message), My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Return msgResult
        End Function

        Public Shared Function ShowMessageboxOpenExportedFolder(path As String) As System.Windows.Forms.DialogResult
            Dim msgResult = MessageBox.Show(My.Resources.LangResource.OpenExportedFolder, My.Resources.LangResource.Message, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msgResult = DialogResult.Yes Then
                ' Same flow as ShowMessageboxOpenExportedFile, but with the folder-specific error
                ' text.
                Try
                    Dim ph As New Extern.ProcessStartHelper(False, Nothing, path)
                    ph.Start()
                Catch ex As Exception
                    MessageBox.Show(String.Format(My.Resources.LangResource.ErrorWhenLaunchingExportedFolder0, ex.Message), My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Return msgResult
        End Function

        Public Shared Sub ShowMessageLaunchConditionOnlineHelp()
            ' The form is never shown and exists only to give FormHelpHelper a form name, so the
            ' help link carries form=conditionmanager and the Viewer id. Using disposes it once
            ' the modal prompt returns.
            Using f As New Form With {.Name = "conditionmanager"}
                Dim formHandlerHelp As New FormHelpHelper(f, FormHelpHelper.ApplicationId.Viewer)
                formHandlerHelp.LaunchHelpPrompt()
            End Using
        End Sub

    End Class

End Namespace
