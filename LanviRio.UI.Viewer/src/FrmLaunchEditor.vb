Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' All the work runs in the Shown handler, and the dialog then closes itself. OK means the caller
''' should reopen ManifestPath; Cancel covers a missing editor, a declined reopen and no path at
''' all.
''' </summary>
Public Class FrmLaunchEditor

    Private ReadOnly FormHelp As New LanviRio.Common.FormHelpHelper(Me, Common.FormHelpHelper.ApplicationId.Viewer)
    ''' <summary>
    ''' manifestPath may be Nothing, in which case the editor is still launched but no reopen
    ''' question is asked.
    ''' </summary>
    Public Sub New(manifestPath As String)

        ' Set font size percentage
        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _ManifestPath = manifestPath
    End Sub

    '---------------------------------------------------------------------------
    ' start global variables
    '---------------------------------------------------------------------------
#Region "start global variables"

    ''' <summary>
    ''' Filled in LaunchEditor from the viewer's own command line, so the editor receives the same
    ''' DataDirectory, SingleDirectory and Debug values the viewer was started with.
    ''' </summary>
    Private commandlineParams As Common.CommandlineResult

#End Region
    '---------------------------------------------------------------------------
    ' end global variables
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' start common properties
    '---------------------------------------------------------------------------
#Region "start common properties"

    ''' <summary>
    ''' Set only in the constructor; there is no setter.
    ''' </summary>
    Private _ManifestPath As String
    Public ReadOnly Property ManifestPath As String
        Get
            Return _ManifestPath
        End Get
    End Property

#End Region
    '---------------------------------------------------------------------------
    ' end common properties
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' start common events
    '---------------------------------------------------------------------------
#Region "start common events"

    ''' <summary>
    ''' The editor executable is expected next to this application and named after its title: a
    ''' title of "Viewer" gives "Viewer - Editor.exe" in Application.StartupPath. If that file is
    ''' missing, an error is shown and the form closes with Cancel before anything is launched.
    ''' Otherwise the editor is launched first and the reopen question follows, so the user answers
    ''' while the editor is already starting. Every path ends in Close, so the dialog never stays
    ''' open.
    ''' </summary>
    Private Sub FrmLaunchEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Check if editor application exists
        If File.Exists(Path.Combine(Application.StartupPath, String.Format("{0} - Editor.exe", My.Application.Info.Title))) = False Then
            ' Show message
            MessageBox.Show(Common.Language.My.Resources.LangResource.CannotLanuchEditorApplicationExecutableFileNotFound, Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Set dialog result
            Me.DialogResult = DialogResult.Cancel
            ' Close form
            Me.Close()
            ' Exit sub
            Exit Sub
        End If

        ' Launch Editor now
        LaunchEditor()

        ' Ask to open a database
        If ManifestPath IsNot Nothing Then
            ' Show message
            If MessageBox.Show(String.Format(Common.Language.My.Resources.LangResource.DoYouWantToOpenTheDatabaseAgain0, Environment.NewLine + Environment.NewLine + ManifestPath), Common.Language.My.Resources.LangResource.Message,
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Set dialog result
                Me.DialogResult = DialogResult.OK
                ' Close form
                Me.Close()
            Else
                ' Set dialog result
                Me.DialogResult = DialogResult.Cancel
                ' Close form
                Me.Close()
            End If
            ' Exit sub
            Exit Sub
        End If

        ' Set dialog result
        Me.DialogResult = DialogResult.Cancel
        ' Close form
        Me.Close()
    End Sub

    ''' <summary>
    ''' BtnCancel has no DialogResult in the designer and the form has no CancelButton, so this
    ''' handler is the only source of Cancel from the button, and Esc does not trigger it.
    ''' </summary>
    Private Sub CancelAndCloseForm(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Set dialog result
        Me.DialogResult = DialogResult.Cancel
        ' Close form
        Me.Close()
    End Sub

#End Region
    '---------------------------------------------------------------------------
    ' end common events
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' start common methods
    '---------------------------------------------------------------------------
#Region "start common methods"

    ''' <summary>
    ''' This is public and performs no existence check of its own; only the Shown handler tests for
    ''' the executable before calling it. TxtManifestPath is filled first so the path is visible
    ''' while the dialog is open.
    ''' </summary>
    Public Sub LaunchEditor()
        ' Set manifestpath to label
        TxtManifestPath.Text = ManifestPath

        ' Get commandline parameters
        commandlineParams = My.Application.CommandLineParameters

        ' Create internal launcher and launch editor
        Dim launcher As New Editor.InternalLauncher
        ' ManifestPath is passed as it stands, including Nothing, together with the viewer's
        ' command-line settings.
        launcher.LaunchEditor(ManifestPath, commandlineParams.DataDirectory, commandlineParams.SingleDirectory, commandlineParams.Debug)
    End Sub

#End Region
    '---------------------------------------------------------------------------
    ' end common methods
    '---------------------------------------------------------------------------

End Class
