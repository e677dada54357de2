Imports System.IO
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components.My.Resources

Namespace AutoUpdate
''' <summary>
''' Shows the installed and newest version, a grouped changelog and a donation note, then downloads
''' and checks the installer when the download button is clicked. The constructor must receive
''' releases newest first: the first entry supplies the headline version, the download URL and the
''' file type. DownloadUpdate streams the file into the temp folder, runs several signature checks
''' in sequence and sets DialogResult to OK only when all of them pass. Each failure shows a message
''' and re-enables the button so the user can retry.
''' </summary>
Public Class FrmAutoUpdate
    Private ReadOnly FormHelp As New Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.LanviRio)
    ''' <summary>
    ''' Stays Nothing unless the first release URL ends in ".msi". Being ReadOnly, it can only be
    ''' set in the constructor.
    ''' </summary>
    Private ReadOnly setupFileType As String = Nothing
    Public Sub New(newReleases As IEnumerable(Of VersionInformation))

        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        'Fill static content
        LblStaticMessage.Text = String.Format(LblStaticMessage.Text, My.Application.Info.Title)
        LblDonateDesc.Text = String.Format(LblDonateDesc.Text, My.Application.Info.Title)
        Using g = Me.CreateGraphics()
            ImageScalingHelper.ScaleImageList(ImgChanges, ImgChangesScaled, g)
        End Using

        AddHandler BtnCancel.Click, Sub(sender, e)
                                        Me.Close()
                                    End Sub
        Dim firstVersion = newReleases(0)
        ' The comparison is case-insensitive, so "Setup.MSI" yields ".msi". A ".exe" URL leaves
        ' the type Nothing, and DownloadUpdate then shows an error message.
        If Not String.IsNullOrEmpty(firstVersion.URL) AndAlso firstVersion.URL.ToLowerInvariant().EndsWith(".msi") Then
            setupFileType = ".msi"
        End If
        If String.IsNullOrEmpty(firstVersion.URL) Then
            BtnDownloadUpdate.Enabled = False
        End If
        ' Must be assigned before the two loaders run, because both of them read this property.
        Me.NewReleases = newReleases
        LoadNewestVersionInfo()
        LoadChangelog()
    End Sub

    Public Property NewReleases As IEnumerable(Of VersionInformation)

    ''' <summary>
    ''' Set through its backing field in DownloadUpdate. It holds a path to a checked installer only
    ''' once DialogResult is OK.
    ''' </summary>
    Public ReadOnly Property PathToIntaller As String
    Private Sub LoadNewestVersionInfo()
        Dim newestRelease = NewReleases(0)
        LblCurrentVersion.Text = Application.ProductVersion.ToString()
        LblUpdatedVersion.Text = $"{newestRelease.Version.ToString()} - ({newestRelease.PublishDate.ToShortDateString()})"

    End Sub

    Private Sub LoadChangelog()
        For Each version In NewReleases
            ' One group per release, titled with its version string, so each change is listed
            ' under the release it belongs to.
            Dim versionGroup = New ListViewGroup(version.Version.ToString(), HorizontalAlignment.Left)
            LstChangelog.Groups.Add(versionGroup)
            For Each change In version.Changes
                Dim changeItem = New ListViewItem(change.Type.ToString())
                changeItem.SubItems.Add(change.Message)
                ' The numeric change type is used directly as the image position. For example,
                ' type 1 picks the second image in ImgChanges, brick_add.
                changeItem.ImageIndex = change.Type
                changeItem.Group = versionGroup
                LstChangelog.Items.Add(changeItem)
            Next
        Next
        ' Column widths are fitted only after every item has been added, so they match the longest
        ' text.
        LstChangelog.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    Private Declare Unicode Function WinVerifyTrust Lib "wintrust.dll" (hwnd As IntPtr, ByRef pgActionID As Guid, pWVTData As IntPtr) As Integer

    ''' <summary>
    ''' Fills in the two structures for WinVerifyTrust by hand, using offsets that depend on pointer
    ''' size. With 8-byte pointers: unionOffset = align(36) = 40, stateDataOffset = align(52) = 56,
    ''' provFlagsOffset = 72, dataSize = align(80) + 8 = 88, fileInfoSize = 32. With 4-byte
    ''' pointers: 24, 32, 40, 52 and 16.
    ''' </summary>
    Private Shared Function HasValidFileSignature(filePath As String) As Boolean
        Dim p = IntPtr.Size
        Dim align = Function(offset As Integer) p * ((offset + p - 1) \ p)
        Dim unionOffset = align(3 * p + 12)
        Dim stateDataOffset = align(unionOffset + p + 4)
        Dim provFlagsOffset = stateDataOffset + 2 * p
        Dim dataSize = align(provFlagsOffset + 8) + p
        Dim fileInfoSize = 4 * p
        Dim pathPtr = Marshal.StringToHGlobalUni(filePath)
        Dim fileInfo = Marshal.AllocHGlobal(fileInfoSize)
        Dim data = Marshal.AllocHGlobal(dataSize)
        Try
            ' AllocHGlobal does not clear memory, so both blocks are zeroed first. Every field
            ' that is not written explicitly must read as zero.
            Marshal.Copy(New Byte(fileInfoSize - 1) {}, 0, fileInfo, fileInfoSize)
            Marshal.Copy(New Byte(dataSize - 1) {}, 0, data, dataSize)
            Marshal.WriteInt32(fileInfo, 0, fileInfoSize)
            Marshal.WriteIntPtr(fileInfo, p, pathPtr)
            Marshal.WriteInt32(data, 0, dataSize)
            Marshal.WriteInt32(data, 3 * p, 2) ' WTD_UI_NONE
            Marshal.WriteInt32(data, 3 * p + 8, 1) ' WTD_CHOICE_FILE
            Marshal.WriteIntPtr(data, unionOffset, fileInfo)
            Dim action = New Guid("00AAC56B-CD44-11d0-8CC2-00C04FC295EE") ' WINTRUST_ACTION_GENERIC_VERIFY_V2
            ' WinVerifyTrust returns 0 only when the file's signature is trusted. Any other result
            ' becomes False.
            Return WinVerifyTrust(IntPtr.Zero, action, data) = 0
        Finally
            ' All three unmanaged blocks are freed even when the call throws.
            Marshal.FreeHGlobal(data)
            Marshal.FreeHGlobal(fileInfo)
            Marshal.FreeHGlobal(pathPtr)
        End Try
    End Function

    Private Sub LblDonateLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblDonateLink.LinkClicked
        MessageBoxHelper.ShowMessageboxVisitDonate()
    End Sub

    Private Sub FrmAutoUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()
    End Sub

    Private Async Sub DownloadUpdate() Handles BtnDownloadUpdate.Click
        If setupFileType = Nothing Then
            MessageBox.Show(LangResource.ErrorDuringDownloadingUpdate & Environment.NewLine & Environment.NewLine & "Update URL is invalid!", LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Adding the tick count gives each attempt a new name. FileMode.CreateNew would fail if
        ' the file already existed.
        _PathToIntaller = Path.Combine(Path.GetTempPath(), "LANVIRIO8_UPDATE" & Now.Ticks & setupFileType)
        PrbProgress.Style = ProgressBarStyle.Marquee
        BtnDownloadUpdate.Enabled = False

        Dim client = Common.Helpers.HttpClientHelper.GetInstance
        Try
            ' Any network or file error is caught below, which restores the button and the
            ' progress style.
            Using stream = client.GetStreamAsync(New Uri(NewReleases(0).URL))
                Using responseStream = Await stream
                    Using fstream = New FileStream(PathToIntaller, FileMode.CreateNew)
                        Await responseStream.CopyToAsync(fstream)
                    End Using
                End Using
            End Using
        Catch exc As Exception
            MessageBox.Show(LangResource.ErrorDuringDownloadingUpdate & Environment.NewLine & Environment.NewLine & exc.Message, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnDownloadUpdate.Enabled = True
            PrbProgress.Style = ProgressBarStyle.Blocks
            Return
        End Try

        PrbProgress.Style = ProgressBarStyle.Blocks

        Dim certificate As X509Certificate2 = Nothing
        Try
            ' Throws when the file carries no signature, and that is reported as a missing
            ' signature.
            Dim cert = X509Certificate.CreateFromSignedFile(PathToIntaller)
            If cert IsNot Nothing Then
                certificate = New X509Certificate2(cert)
            End If
        Catch exc As Exception
            MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSignatureIsMissing, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnDownloadUpdate.Enabled = True
            Return
        End Try

        Dim fileSignatureValid As Boolean
        Try
            ' An exception inside the interop call counts as a failed verification.
            fileSignatureValid = HasValidFileSignature(PathToIntaller)
        Catch exc As Exception
            fileSignatureValid = False
        End Try
        If Not fileSignatureValid Then
            MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSignatureVerificationFailed, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnDownloadUpdate.Enabled = True
            Return
        End If

        Dim subjectParts = certificate.SubjectName.Format(True).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(s) s.Trim())
        ' When the subject and issuer names are byte-for-byte identical, the certificate is
        ' treated as self-signed and rejected.
        If certificate.SubjectName.RawData.SequenceEqual(certificate.IssuerName.RawData) Then
            MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSignatureIsSelfSigned, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnDownloadUpdate.Enabled = True
            Return
        ElseIf certificate IsNot Nothing AndAlso (Not subjectParts.Contains("CN=Zenvevio Torneza") Or Not subjectParts.Contains("O=Zenvevio Torneza")) Then
            MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSigantureSubjectIsNotValid, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            BtnDownloadUpdate.Enabled = True
            Return
        End If

        If certificate IsNot Nothing Then
            Try
                ' Verify checks the certificate chain. Both a False result and an exception are
                ' reported as a verification failure.
                If Not certificate.Verify() Then
                    MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSignatureVerificationFailed, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    BtnDownloadUpdate.Enabled = True
                    Return
                End If
            Catch exc As Exception
                MessageBox.Show(LangResource.UpdateFileIsInvalidVisitOurWebsiteToDownloadTheMostRecentVersion & Environment.NewLine & Environment.NewLine & LangResource.DigitalSignatureVerificationFailed, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                BtnDownloadUpdate.Enabled = True
                Return
            End Try
        End If

        ' Setting DialogResult closes the modal form and tells the caller that PathToIntaller now
        ' points to the checked installer.
        Me.DialogResult = DialogResult.OK

    End Sub

End Class
End Namespace
