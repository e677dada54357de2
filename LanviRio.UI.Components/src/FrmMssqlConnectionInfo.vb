Imports System.IO
Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components.My.Resources
Imports LanviRio.DAL.MSSQL
Imports LanviRio.Domain

''' <summary>
''' Partial class completed by the designer file: the constructor picks a target file before the
''' form appears, and OK publishes a validated connection through DatabaseConnection for the caller
''' to read once the dialog has closed.
''' </summary>
Public Class FrmMssqlConnectionInfo
    Private ReadOnly FormHelp As FormHelpHelper = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.ActualApp)

    Private _DatabaseConnection As IDatabaseConnection

    ''' <summary>
    ''' Stays Nothing unless OK passed validation, so a cancelled or closed dialog leaves it empty.
    ''' </summary>
    Public ReadOnly Property DatabaseConnection As IDatabaseConnection
        Get
            Return _DatabaseConnection
        End Get
    End Property


    Public Sub New()
        InitializeComponent()

        ' The save dialog opens from inside the constructor, so the file prompt shows before this
        ' form does; if it is cancelled, CntPath.Path keeps the designer's Nothing.
        Dim fileName = GetPath()
        If fileName IsNot Nothing Then
            CntPath.Path = fileName
        End If
    End Sub

    Private Function GetPath() As String
        Dim fileName As String
        Dim defaultDir As String

        ' Uses the databases directory and creates it if it is missing; if creation fails, My
        ' Documents is used instead.
        If Directory.Exists(DataDirectoryHelper.GetDatabasesDir()) Then
            defaultDir = DataDirectoryHelper.GetDatabasesDir()
        Else
            Try
                Directory.CreateDirectory(DataDirectoryHelper.GetDatabasesDir())
                defaultDir = DataDirectoryHelper.GetDatabasesDir()
            Catch ex As Exception
                ' Failed to create default location, fallback to My Documents
                defaultDir = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End Try
        End If

        Dim dlg = New SaveFileDialog()

        dlg.Title = LangResource.SelectPathForNewDatabase
        dlg.FileName = FilenameHelper.GetDefaultFileName(defaultDir, LangResource.MyDatabaseWithoutSpaces, ".dbx2")
        ' With the literals shown, this yields the filter "MSSQL|*.dbx2".
        dlg.Filter = String.Format("{0}|*{1}", "MSSQL", ".dbx2")
        dlg.InitialDirectory = defaultDir
        ' Choosing an existing file gives no overwrite warning.
        dlg.OverwritePrompt = False

        ' CntPath gets the same defaults, so its own browse offers this name, directory and filter
        ' even when this first dialog was cancelled.
        CntPath.DefaultFilename = dlg.FileName
        CntPath.InitialDirectory = dlg.InitialDirectory
        CntPath.BrowseFilter = dlg.Filter
        CntPath.BrowseDescription = LangResource.SelectPathForNewDatabase

        If dlg.ShowDialog() <> DialogResult.OK Then
            fileName = Nothing
        Else
            fileName = dlg.FileName
        End If
        dlg.Dispose()

        Return fileName
    End Function

    Private Function GetDatabaseConnectionInfo() As DatabaseConnection
        ' Each call captures the controls' current values in a new DatabaseConnection, so a test
        ' and a later OK never share an instance.
        Dim ci = New DatabaseConnectionInfo(Me.CntPath.Path, Me.TxtDataSource.Text, Me.TxtInitialCatalog.Text, ChkIntegratedSecurity.Checked, ChkTrustServerCertificate.Checked, Nothing, Nothing)
        Return New DatabaseConnection(ci)
    End Function

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Dim ci As DatabaseConnection = GetDatabaseConnectionInfo()

        Dim result = New ValidationResult()
        ci.Validate(result)

        ' On failure the form stays open and _DatabaseConnection is left unchanged.
        If Not result.Valid Then
            Using validationResults = New FrmValidationResults(result, ci.Path, LangResource.DatabaseConnectionInfoValidation)
                validationResults.ShowDialog()
            End Using
            Return
        End If

        _DatabaseConnection = ci
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnTestConn_Click(sender As Object, e As EventArgs) Handles BtnTestConn.Click
        Dim ci = GetDatabaseConnectionInfo()

        Dim result = New ValidationResult()

        ' FrmLoading runs the lambda, which fills result; result is read only after the loading
        ' dialog has closed.
        Using frm = New FrmLoading(Sub() DatabaseConnectionTest.TestConnection(ci, result))
            frm.ShowDialog()
        End Using

        If result.Valid Then
            ' Show success
            MessageBox.Show(LangResource.SuccesfullyEstablishedConnectionToTheSQLServer, LangResource.DatabaseConnectionTest, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Show validation results
            Using validationResults = New FrmValidationResults(result, ci.Path, LangResource.DatabaseConnectionTest)
                validationResults.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub FrmMssqlConnectionInfo_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.ClampSizeWithinCurrentScreen()
    End Sub

End Class
