Imports System.IO
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.My.Resources
Imports LanviRio.Domain

''' <summary>
''' Checks a database file path through an ordered chain of file-system checks, and builds the
''' DatabaseConnection for it only when every check passes.
''' </summary>
Public Class DatabaseConnectionLoader : Implements LanviRio.Domain.IDatabaseConnectionLoader

#Region "Constructor"

    Public Sub New(path As String)
        _Path = path
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Path As String Implements Domain.IDatabaseConnectionLoader.Path
    ''' <summary>
    ''' Filled by GetFileInfoFromPath and Nothing until then, so the checks that read it must
    ''' run after that step.
    ''' </summary>
    Public ReadOnly Property PathFileInfo As FileInfo = Nothing
    ''' <summary>
    ''' Stays Nothing unless TryGetDatabaseConnection gets through every check to the last step.
    ''' </summary>
    Public ReadOnly property DatabaseConnection as IDatabaseConnection implements Domain.IDatabaseConnectionLoader.DatabaseConnection
#End Region

#Region "Methods"

    ''' <summary>
    ''' Each check receives the shared result and signals failure only by adding a failed rule
    ''' to it.
    ''' </summary>
    Public Delegate Sub ValidationMethodDelegate(validationResult As ValidationResult)

    Public Sub TryGetDatabaseConnection(validationResult As ValidationResult) Implements Domain.IDatabaseConnectionLoader.TryGetDatabaseConnection

        ' Order matters. The path must be non-empty and the file must exist before FileInfo is
        ' built, and the extension, directory and network checks read PathFileInfo, so they
        ' come after it. CreateDatabaseConnection is last, so a connection is produced only
        ' when nothing before it failed.
        Dim validationMethods As List(Of ValidationMethodDelegate) = New List(Of ValidationMethodDelegate) From {
            AddressOf Me.ValidatePath,
            AddressOf Me.DatabaseExists,
            AddressOf Me.GetFileInfoFromPath,
            AddressOf Me.ValidateExtension,
            AddressOf Me.DatabaseDirectoryExists,
            AddressOf Me.DatabaseFolderWriteable,
            AddressOf Me.DatabaseFileCheckReadOnlyFlag,
            AddressOf Me.DatabaseFileWriteable,
            AddressOf Me.CreateDatabaseConnection}

        ' Stops at the first check that leaves the result invalid, so later checks never run
        ' on a bad path. If the result is already invalid when passed in, only the first check
        ' runs.
        For Each validationMethod As ValidationMethodDelegate In validationMethods
            validationMethod.Invoke(validationResult)
            If validationResult.Valid = False Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' A whitespace-only path fails the same way as an empty path or Nothing.
    ''' </summary>
    Private Sub ValidatePath(validationResult As ValidationResult)
        If (String.IsNullOrWhiteSpace(Me.Path)) Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.NoFilePathProvided))
        End If
    End Sub

    ''' <summary>
    ''' A missing file is a failure, so this loader only opens databases that already exist.
    ''' </summary>
    Private Sub DatabaseExists(validationResult As ValidationResult)
        'check for db existence
        If (System.IO.File.Exists(Me.Path)) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.DatabaseCurrentlyExist))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.DatabaseDoesNotExist))
        End If
    End Sub

    ''' <summary>
    ''' Building a FileInfo can throw for malformed paths; the exception becomes a failed rule
    ''' and ends the chain.
    ''' </summary>
    Private Sub GetFileInfoFromPath(validationResult As ValidationResult)
        Try
            _PathFileInfo = New FileInfo(Me.Path)
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.SuccesfullyCreatedFileInfoObjectFromPath))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.UnableToGetFileInfoObjectFromPath, ex))
        End Try
    End Sub

    Private Sub ValidateExtension(validationResult As ValidationResult)
        'check path for extension
        If (Me.PathFileInfo.Extension.ToLower = SQLite.DatabaseConnection.CONST_EXTENSION) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.DatabaseFileHasCorrectExtension))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.ProvidedPathHasInvalidExtension))
        End If
    End Sub

    Private Sub DatabaseDirectoryExists(ByVal validationResult As ValidationResult)
        'check for db directory existence
        If (System.IO.Directory.Exists(Me.PathFileInfo.DirectoryName)) Then
            Try
                validationResult.Rules.Add(New ValidationRuleSucces(
                                           LangResource.SQLite,
                                           LangResource.DatabaseDirectoryExists))
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(
                                           LangResource.SQLite,
                                           LangResource.UnableToCreateDirectoryInfoObjectFromDatabaseLocation,
                                           ex))
            End Try

        Else
            ' The failure text names the missing directory.
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, String.Format(LangResource.DatabaseDirectoryDoesNotExists0, Me.PathFileInfo.DirectoryName)))
        End If


    End Sub

    Private Sub DatabaseFolderWriteable(validationResult As ValidationResult)
        ' The helper returns Nothing on success, or the exception it hit, which is attached to
        ' the failed rule.
        Dim ex As Exception = Common.Helpers.FileSystemPermissionsHelper.FolderWriteable(Me.Path)
        If (ex Is Nothing) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.DatabaseFolderIsWriteable))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.NoWriteAccessToDatabaseDirectoryCheckPermissions, ex))
        End If
    End Sub

    Private Sub DatabaseFileCheckReadOnlyFlag(validationResult As ValidationResult)

        ' Passes when FileReadable returns Nothing; any other result is reported as the
        ' read-only failure, with no exception attached.
        If (Common.Helpers.FileSystemPermissionsHelper.FileReadable(Me.Path) Is Nothing) Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.DatabaseFileIsNotMarkedAsREADONLY))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.DatabaseFileIsMarkedAsREADONLYCheckPermissions))
        End If

    End Sub

    Private Sub DatabaseFileWriteable(validationResult As ValidationResult)

        ' Nothing means writable. Otherwise the info carries the exception, this process's PID
        ' and the processes holding the file.
        Dim result As FileWritableInfo = Common.Helpers.FileSystemPermissionsHelper.FileWritable(Me.Path)

        If result Is Nothing Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, LangResource.DatabaseFileIsWriteable))
        Else
            ' One failure is followed by warnings: this process's PID, one warning per locking
            ' process with its name and PID, a network warning when the directory is on a
            ' network path, and always the single-user warning.
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.NoWriteAccessToDatabaseFileCheckPermissions, result.Exception))
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.SQLite, String.Format(LangResource.PIDOfThisApplication0, result.CurrentPid)))
            For Each l As RestartManager.RM_PROCESS_INFO In result.LockedBy
                validationResult.Rules.Add(New ValidationRuleWarning(LangResource.SQLite, String.Format(LangResource.FileLockedBy0PID1, l.strAppName, l.Process.dwProcessId)))
            Next
            If Common.Helpers.PathHelper.IsNetworkPath(Me.PathFileInfo.DirectoryName) Then
                validationResult.Rules.Add(New ValidationRuleWarning(LangResource.SQLite, String.Format(LangResource.TheDatabaseYouTryToOpenIsStoredOnANETWORKLocation, result.CurrentPid)))
            End If
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.SQLite, String.Format(LangResource.TheDatabaseCanOnlyBeOpenedByOneUserAtAnyTime, result.CurrentPid)))
        End If

    End Sub

    ''' <summary>
    ''' Runs only after all earlier checks passed, and adds no rule, so it cannot stop the
    ''' chain.
    ''' </summary>
    Private Sub CreateDatabaseConnection(validationResult As ValidationResult)
        Dim info As New DatabaseConnectionInfo(Me.Path)
        _DatabaseConnection = New DatabaseConnection(info)
    End Sub

    ''' <summary>
    ''' Describes this engine by the same extension and engine-name constants that the
    ''' connection uses.
    ''' </summary>
    Shared Function GetDatabaseType() As LanviRio.Domain.IDatabaseConnectionType
        Return New Domain.DatabaseConnectionType(SQLite.DatabaseConnection.CONST_EXTENSION, SQLite.DatabaseConnection.CONST_DATABASE_ENGINE_NAME)
    End Function

#End Region

End Class
