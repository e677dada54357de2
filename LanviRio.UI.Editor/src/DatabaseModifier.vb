Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.EntityDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Settings.Viewer

''' <summary>
''' Drives one structure change. ModifyDatabase validates the edited manifest, backs up the
''' database, hands the reloaded manifest to the DAL modifier and then updates settings and the
''' initial filter. Every step reports into one shared ValidationResult and stops once it is
''' invalid.
''' </summary>
Public Class DatabaseModifier

    ''' <summary>
    ''' databaseManifest describes the database as it is now and selects the DAL modifier, backup
    ''' and repositories. modifiedManifestMutable holds the user's edits.
    ''' </summary>
    Public Sub New(ByVal databaseManifest As IManifest, ByVal modifiedManifestMutable As ManifestEditor)
        Me._DatabaseManifest = databaseManifest
        Me._ModifiedManifestMutable = modifiedManifestMutable
    End Sub


    Private _DatabaseManifest As IManifest
    Public ReadOnly Property DatabaseManifest() As IManifest
        Get
            Return Me._DatabaseManifest
        End Get
    End Property

    Private _ModifiedManifestMutable As Manifest.ManifestEditor
    Public ReadOnly Property ModifiedManifestMutable() As ManifestEditor
        Get
            Return Me._ModifiedManifestMutable
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until ModifyDatabase actually makes a backup.
    ''' </summary>
    Private _BackupFolderPath As String
    Public ReadOnly Property BackupFolderPath() As String
        Get
            Return Me._BackupFolderPath
        End Get
    End Property

    ''' <summary>
    ''' Defaults to True. Turning it off skips only the backup step.
    ''' </summary>
    Private _CreateBackup As Boolean = True
    Public Property CreateBackup() As Boolean
        Get
            Return Me._CreateBackup
        End Get
        Set(ByVal value As Boolean)
            Me._CreateBackup = value
        End Set
    End Property

    ' Normally we let the modifier pass the LanviRio.Domain.Manifest that describes the modified database along with
    ' ... the actual work. However we can not due that in a dpapps database because it's neither editable nor part of the working manifest
    ' ... and our main purpose it to edit the working manifest and perform modifications relative to that on the original database
    ' ... so we need to generate data and pass it in by means of the XML
    Private Property ObjModifiedManifestXml() As String
        Get
            Return Me._ObjModifiedManifestXml
        End Get
        Set(ByVal value As String)
            Me._ObjModifiedManifestXml = value
        End Set
    End Property
    Private _ObjModifiedManifestXml As String
    ''' <summary>
    ''' Set by ValidateManifest from the XML round trip and passed to the DAL modifier by
    ''' ModifyDatabase, so validation must run first within the same call.
    ''' </summary>
    Private Property ObjModifiedManifest() As IManifest
        Get
            Return Me._ObjModifiedManifest
        End Get
        Set(ByVal value As IManifest)
            Me._ObjModifiedManifest = value
        End Set
    End Property
    Private _ObjModifiedManifest As IManifest

    Public Sub ModifyDatabase(ByVal validationResult As ValidationResult)
        validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Saving, My.Resources.LangResource.StartedModifyingDatabaseStructure))
        ' First ensure that all finalizers has run because if the manifest is destroyed in the middle of an edit in any Q components
        ' ... or our with the database the destruction may throws an exception that will bubble up here.
        GCHelper.CollectAndWaitForPendingFinalizers()

        ' Besides checking, this builds ObjModifiedManifest. If it fails, the method returns
        ' before the database is touched.
        ValidateManifest(validationResult)

        If validationResult.Valid Then
            If Me.CreateBackup Then
                ' A failed backup ends the method before any change is applied, so with
                ' CreateBackup on, the database is never modified without a backup.
                Me._BackupFolderPath = DataDirectoryHelper.GetEditorBackupsDir
                Dim databaseBackup = New Loader.Manifest.DatabaseBackup(Me.DatabaseManifest)
                databaseBackup.BackupDatabase(validationResult, Me._BackupFolderPath)
                If Not validationResult.Valid Then Exit Sub
            End If

            ' The modifier is chosen from the current database manifest and receives the reloaded
            ' target manifest.
            Dim modifier = DAL.Factory.GetDatabaseModifierInstance(Me.DatabaseManifest)
            modifier.ModifyDatabase(validationResult, Me.ObjModifiedManifest)

            If validationResult.Valid Then
                ' The editor is marked clean only after the database change succeeded, so a failed
                ' save leaves the edits flagged as unsaved.
                Me.ModifiedManifestMutable.MarkClean()
                AfterModificationUpdateBlankDatabase(validationResult)
                validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Saving, My.Resources.LangResource.SuccesfullyModifiedDatabaseStructure))
            End If

        End If

    End Sub
    Private Sub AfterModificationUpdateBlankDatabase(ByVal validationResult As ValidationResult)
        ' When overwriting is allowed, the manifest's name, description and administrator are
        ' copied into the database's key-value settings and saved.
        If Me.ModifiedManifestMutable.Info.AllowDatabaseOverwrite Then
            Dim settings As Database.RootKeyValueContainer = Database.KeyValueSettings.Instance
            Dim repSettings = DAL.Factory.GetKeyValueSettingRepositoryInstance(Me.DatabaseManifest, settings)
            settings.ManifestInfo.Name = Me.ModifiedManifestMutable.Info.Name
            settings.ManifestInfo.Description = Me.ModifiedManifestMutable.Info.Description
            settings.ManifestInfo.Administrator = Me.ModifiedManifestMutable.Info.Administrator
            repSettings.Save()
        End If

        Dim repFilter = DAL.Factory.GetEntityFilterRepositoryInstance(Me.DatabaseManifest)
        Dim filter As EntityFilter = Nothing
        ' Filter id 1 is treated as the initial filter. If it does not exist, the whole filter
        ' step is skipped.
        If repFilter.Exists(1) Then
            filter = repFilter.GetBy(1) 'Load initial filter
        End If
        If filter IsNot Nothing Then
            ' A filter with no condition containers and no conditions counts as a blank database.
            ' Its columns are reset to the defaults of the new entity definition, and its name
            ' fills placeholder 0 of the All0 text with the plural entity name, e.g. "Persons".
            If filter.ConditionRoot.ConditionContainers.Count = 0 And filter.ConditionRoot.Conditions.Count = 0 Then
                'blank database
                filter.Columns = Domain.EntityDefinition.EntityDefinition.GetNewDefaultEntityColumnCollection(Me.ModifiedManifestMutable.EntityDefinition)
                filter.Name = String.Format(My.Resources.LangResource.All0, Me.ModifiedManifestMutable.EntityDefinition.NamePlural)
                repFilter.Save(filter)
                validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Saving, My.Resources.LangResource.BlankDatabaseDetectedUpdatedNameAndColumnsOfInitialFilter))
            End If
        End If
        GCHelper.CollectAndWaitForPendingFinalizers()
    End Sub

    ''' <summary>
    ''' Runs three gates in order: the object model's own validation, conversion to XML, and
    ''' reloading that XML through XmlManifestLoader. Each gate runs only if the result is still
    ''' valid, and each success adds its own message.
    ''' </summary>
    Public Sub ValidateManifest(ByVal validationResult As ValidationResult)

        validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.StartedValidationOfManifestObjectModel))
        Me.ModifiedManifestMutable.Validate(validationResult)

        If validationResult.Valid = True Then
            validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.SuccessfullyValidatedManifestObjectModel))
            validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.StartedValidationOfManifestXML))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Validation, My.Resources.LangResource.FailedValidatingManifestObjectModel))
            Exit Sub
        End If

        Try
            Dim ManifestWriter As New ManifestWriter(Me.ModifiedManifestMutable)
            Me.ObjModifiedManifestXml = ManifestWriter.GetManifextXml
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Validation, My.Resources.LangResource.ErrorWhenConvertingManifestObjectModelToManifestXML, ex))
        End Try

        If validationResult.Valid = True Then
            validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.SuccessfullyConvertedManifestObjectModelToManifestXML))

            Dim dataAccessConnectionInfo = New DummyDataAccessConnectionInfoEditor

            Using manifestLoader As XmlManifestLoader = New XmlManifestLoader(dataAccessConnectionInfo, Me.ObjModifiedManifestXml)
                manifestLoader.Validate(validationResult, False)
                ' The loaded manifest is captured before the Using block disposes the loader, and
                ' ModifyDatabase later passes it to the DAL modifier.
                Me.ObjModifiedManifest = manifestLoader.Manifest
            End Using

            If validationResult.Valid = True Then
                validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.SuccessfullyValidatedManifestXML))
                validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Validation, My.Resources.LangResource.ValidationSuccessfull))
            End If

        End If

    End Sub

End Class
