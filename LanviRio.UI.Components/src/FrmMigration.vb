Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest

''' <summary>
''' Form to display during migration
''' </summary>
Public Class FrmMigration

    ''' <summary>
    ''' Access to the IMANAGE application form help data
    ''' </summary>
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.IMANAGE)

    ''' <summary>
    ''' Both fields are set once in the constructor and only read back through the ManifestBase and
    ''' ValidationResult properties, so the caller gets the same objects it passed in.
    ''' </summary>
    Private _ManifestBase As IManifestBase
    Private _ValidationResult As ValidationResult

    ''' <summary>
    ''' Set the ManifestObject that was used to check the version difference the return
    ''' property manifestBase from here
    ''' </summary>
    ''' <param name="manifestBase"></param>
    ''' <param name="validationResult">
    ''' Result object if values found in manifest file deviate from the expected values
    ''' </param>
    Sub New(manifestBase As IManifestBase, validationResult As ValidationResult)
        'This call is required by the designer
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        ' Integrieren vom Application-Name in Label "LblDesc"
        LblDesc.Text = String.Format(LblDesc.Text, My.Application.Info.Title)

        _ManifestBase = manifestBase
        _ValidationResult = validationResult

        ' With no manifest the version boxes keep their designer text and the start button is
        ' disabled, so cancelling is the only way out.
        If manifestBase IsNot Nothing Then
            TxtCurrentVersion.Text = _ManifestBase.SchemeVersion.ToString()
            TxtRequiredVersion.Text = _ManifestBase.SchemeVersionRequiredByApp.ToString()
            ' The backup option follows the connection's SupportBackups flag and replaces the
            ' designer default of checked; a false value leaves it unchecked.
            ChbCreateBackup.Checked = _ManifestBase.DatabaseConnection.SupportBackups
        Else
            BtnStartMigration.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Get the associated manifestbase object
    ''' </summary>
    ''' <returns></returns>
    ReadOnly Property ManifestBase() As IManifestBase
        Get
            Return _ManifestBase
        End Get
    End Property

    ''' <summary>
    ''' Get the associated validation result
    ''' </summary>
    ''' <returns></returns>
    ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Setting DialogResult before Close lets a ShowDialog caller read Cancel as a refusal to
        ' migrate.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtnStartMigration_Click(sender As Object, e As EventArgs) Handles BtnStartMigration.Click
        ' OK signals the caller to migrate; the backup choice stays in ChbCreateBackup and this
        ' handler does not act on it.
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
