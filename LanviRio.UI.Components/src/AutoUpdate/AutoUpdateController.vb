Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports LanviRio.Common.Extern
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components.My.Resources

Namespace AutoUpdate

''' <summary>
''' Looks for newer releases of the running program. The version information is an XML file at
''' the address in the setting VersionInformationUrl (the program's .config file; empty checks
''' nothing):
''' &lt;VersionInformation&gt;
'''   &lt;Version Number="8.1.0.0" PublishDate="2025-01-31" URL="http://host/Setup.msi" Beta="false"&gt;
'''     &lt;Change Type="New"&gt;text&lt;/Change&gt;
'''   &lt;/Version&gt;
''' &lt;/VersionInformation&gt;
''' Releases above the running version count as new (beta ones only with CheckForBetaUpdates).
''' ShowUpdateUI lets FrmAutoUpdate download and check the installer; RunUpdate only offers
''' that file to the user by opening its folder, it never runs it.
''' </summary>
Public Class AutoUpdateController

    ''' <summary>
    ''' Raised on the thread that called CheckForUpdatesAsync once the background check is done.
    ''' </summary>
    Public Event CheckForUpdatesAsyncCompleted(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Raised when the user clicks the balloon shown by ShowMainFormBalloonUI.
    ''' </summary>
    Public Event LaunchUI(ByVal sender As Object, ByVal e As EventArgs)

    Private WithEvents Worker As BackgroundWorker
    Private WithEvents BalloonFilter As BalloonClickedMessageFilter
    Private balloon As BalloonTip
    Private newReleases As New List(Of VersionInformation)
    Private installerPath As String

    ''' <summary>
    ''' Whether releases marked Beta count as new versions.
    ''' </summary>
    Public Property CheckForBetaUpdates As Boolean

    ''' <summary>
    ''' Set by the main form when the user confirmed the update dialog; the form then calls
    ''' RunUpdate while closing.
    ''' </summary>
    Public Property RunUpdateOnClose As Boolean

    Private _NewVersionAvailable As Boolean
    ''' <summary>
    ''' Result of the last check.
    ''' </summary>
    Public ReadOnly Property NewVersionAvailable As Boolean
        Get
            Return _NewVersionAvailable
        End Get
    End Property

    ''' <summary>
    ''' Reads the version information and keeps the releases newer than the running version,
    ''' newest first. Returns True when there is one. Unless silent, the user is told when no
    ''' address is set, the check failed or the program is up to date.
    ''' </summary>
    Public Function CheckForUpdates(ByVal silent As Boolean) As Boolean
        Dim url = My.Settings.VersionInformationUrl
        If String.IsNullOrWhiteSpace(url) Then
            If Not silent Then MessageBox.Show(LangResource.NoAddressForVersionInformationIsSetSettingVersionInformationUrl, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        Dim releases As List(Of VersionInformation)
        Try
            Dim text = Task.Run(Function() HttpClientHelper.GetInstance.GetStringAsync(url)).Result
            releases = ReadReleases(XDocument.Parse(text), My.Application.Info.Version)
        Catch ex As Exception
            If Not silent Then MessageBox.Show(String.Format(LangResource.UnableToCheckForUpdates0, ex.GetBaseException.Message), LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        newReleases = releases
        _NewVersionAvailable = releases.Count > 0
        If Not NewVersionAvailable AndAlso Not silent Then
            MessageBox.Show(String.Format(LangResource.YouAreUsingTheMostRecentVersionOf0, My.Application.Info.Title), LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return NewVersionAvailable
    End Function

    ''' <summary>
    ''' Releases of the document that are newer than current (betas only when asked for), newest
    ''' first.
    ''' </summary>
    Private Function ReadReleases(doc As XDocument, current As Version) As List(Of VersionInformation)
        Dim result As New List(Of VersionInformation)
        For Each node In doc.Root.Elements("Version")
            Dim isBeta = node.Attribute("Beta") IsNot Nothing AndAlso Boolean.Parse(node.Attribute("Beta").Value)
            Dim number = Version.Parse(node.Attribute("Number").Value)
            If number <= current OrElse (isBeta AndAlso Not CheckForBetaUpdates) Then Continue For

            Dim published As Date
            If node.Attribute("PublishDate") IsNot Nothing Then published = Date.Parse(node.Attribute("PublishDate").Value, CultureInfo.InvariantCulture)
            Dim info As New VersionInformation(number, published)
            info.URL = node.Attribute("URL")?.Value
            For Each change In node.Elements("Change")
                Dim type = CType([Enum].Parse(GetType(ChangeMessage.ChangeType), change.Attribute("Type").Value, True), ChangeMessage.ChangeType)
                info.Changes.Add(New ChangeMessage(change.Value.Trim(), type))
            Next
            result.Add(info)
        Next
        Return result.OrderByDescending(Function(v) v.Version).ToList()
    End Function

    ''' <summary>
    ''' Runs CheckForUpdates silently in the background; a check already running is not started
    ''' twice.
    ''' </summary>
    Public Sub CheckForUpdatesAsync()
        If Worker IsNot Nothing AndAlso Worker.IsBusy Then Return
        Worker = New BackgroundWorker()
        Worker.RunWorkerAsync()
    End Sub

    Private Sub Worker_DoWork(sender As Object, e As DoWorkEventArgs) Handles Worker.DoWork
        CheckForUpdates(True)
    End Sub

    Private Sub Worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles Worker.RunWorkerCompleted
        RaiseEvent CheckForUpdatesAsyncCompleted(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Shows the new releases in FrmAutoUpdate. OK means the installer was downloaded and its
    ''' signature checked; its path is kept for RunUpdate. Without a new version the dialog is not
    ''' shown (unless silent the user is told) and Cancel is returned.
    ''' </summary>
    Public Function ShowUpdateUI(ByVal silent As Boolean) As DialogResult
        If Not NewVersionAvailable Then
            If Not silent Then MessageBox.Show(String.Format(LangResource.YouAreUsingTheMostRecentVersionOf0, My.Application.Info.Title), LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return DialogResult.Cancel
        End If
        Using frm As New FrmAutoUpdate(newReleases)
            Dim result = frm.ShowDialog()
            If result = DialogResult.OK Then installerPath = frm.PathToIntaller
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Tells the user of the new version with a balloon at the control (the main form's status
    ''' strip); clicking it raises LaunchUI.
    ''' </summary>
    Public Sub ShowMainFormBalloonUI(ByVal control As Control)
        CloseBalloon()
        balloon = New BalloonTipAutoUpdate(My.Application.Info.Title, String.Format(LangResource.ANewVersionOf0IsAvailableClickHereForDetails, My.Application.Info.Title), control, BalloonTip.ICON.INFO, 30)
        If balloon.Handle <> IntPtr.Zero Then
            BalloonFilter = New BalloonClickedMessageFilter(balloon.Handle)
            Application.AddMessageFilter(BalloonFilter)
        End If
    End Sub

    Private Sub BalloonFilter_BalloonClicked(sender As Object, e As EventArgs) Handles BalloonFilter.BalloonClicked
        CloseBalloon()
        RaiseEvent LaunchUI(Me, EventArgs.Empty)
    End Sub

    Private Sub CloseBalloon()
        If BalloonFilter IsNot Nothing Then
            Application.RemoveMessageFilter(BalloonFilter)
            BalloonFilter = Nothing
        End If
        If balloon IsNot Nothing Then
            balloon.Close()
            balloon = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Offers the downloaded and checked installer: its folder is opened so that the user can
    ''' start it. Nothing is run here. Without a downloaded file nothing happens.
    ''' </summary>
    Public Sub RunUpdate()
        If String.IsNullOrEmpty(installerPath) OrElse Not File.Exists(installerPath) Then Return
        Try
            Call New ProcessStartHelper(False, Nothing, Path.GetDirectoryName(installerPath)).Start()
        Catch ex As Exception
            MessageBox.Show(String.Format(LangResource.TheUpdateWasSavedAs0, installerPath), LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

End Class

End Namespace
