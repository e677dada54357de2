Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.My
Imports LanviRio.Domain.FieldIdIntegrity
Imports LanviRio.Domain.Manifest

Namespace Validator
    ''' <summary>
    ''' Runs an ordered chain of database readiness checks against the manifest, writing each
    ''' outcome as a success or failure rule into the shared ValidationResult passed to Validate.
    ''' </summary>
    Public Class DatabaseValidator
        Implements Domain.IDatabaseValidation
        Private _Manifest As IManifest
        ''' <summary>
        ''' Stays Nothing until Validate has run ReadConnectionInfo, and is left unchanged there if
        ''' the cast throws, so DataAccessInfo returns Nothing before a successful read.
        ''' </summary>
        Private _DataAccessInfo As DatabaseConnection = Nothing

        ''' <summary>
        ''' Every step shares this signature, so Validate can hold the steps in a list and run them
        ''' in order with the same result object and manifest.
        ''' </summary>
        Public Delegate Sub ValidationMethodDelegate(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)

        Public Sub New(ByVal manifest As IManifest)
            Me._Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest
            Get
                Return Me._Manifest
            End Get
        End Property

        Public ReadOnly Property DataAccessInfo As DatabaseConnection
            Get
                Return Me._DataAccessInfo
            End Get
        End Property

        ''' <summary>
        ''' The connection read comes first because the later steps depend on the manifest's
        ''' database settings; if Valid is false afterwards, none of the other steps run.
        ''' </summary>
        Public Sub Validate(ValidationResult As ValidationResult) Implements IValidatable.Validate
            ReadConnectionInfo(ValidationResult, Manifest)
            If ValidationResult.Valid Then
                ' The list order sets the run order: table structure first, then field id
                ' integrity, then the result-to-entity converter.
                Dim validationMethods As New List(Of ValidationMethodDelegate)
                validationMethods.Add(AddressOf DatabaseDynamicTableStructureCheck)
                validationMethods.Add(AddressOf DatabaseFieldIdIntegrityCheck)
                validationMethods.Add(AddressOf CacheResultToEntityConverter)
                For Each validatorProcess In validationMethods
                    validatorProcess(ValidationResult, Manifest)
                    ' Valid is checked after every step, so once a step leaves the result invalid,
                    ' Validate returns without running the steps after it.
                    If ValidationResult.Valid = False Then Return
                Next
            End If
        End Sub

        Private Sub ReadConnectionInfo(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
            Try
                ' DirectCast throws if the manifest's connection is some other type, which the
                ' Catch turns into a failure rule; a connection of Nothing casts to Nothing
                ' without throwing and is recorded as success.
                Me._DataAccessInfo = DirectCast(manifest.DatabaseConnection, DatabaseConnection)
                validationResult.Rules.Add(New ValidationRuleSucces(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           Common.Language.My.Resources.LangResource.SuccesfullyReadSqliteConnectionInfoFromManifest))
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           Common.Language.My.Resources.LangResource.UnableToReadSqliteConnectionInfoFromManifest,
                                           ex))
            End Try
        End Sub

        ''' <summary>
        ''' The verifier receives validationResult so it can add its own rules, and any exception it
        ''' throws is turned into a single failure rule instead of escaping Validate.
        ''' </summary>
        Private Sub DatabaseDynamicTableStructureCheck(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
            Try
                Dim Verifier As New LanviRio.DAL.SQLite.Scheme.SchemeVerifier(
                    validationResult, manifest, manifest.EntityType)
                Verifier.VerifyDatabase()
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           Common.Language.My.Resources.LangResource.UnableToVerifyDynamicTablesInDatabase,
                                           ex))
            End Try
        End Sub

        ''' <summary>
        ''' This step has no Try, so an exception from the repository passes up through Validate to
        ''' its caller instead of becoming a rule.
        ''' </summary>
        Private Sub DatabaseFieldIdIntegrityCheck(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
            Dim mFieldIntegrity As New Repositories.FieldIdIntegrityRepository(manifest, manifest.EntityType)
            ' Each returned entry pairs an unknown field id with how often it occurs; these two
            ' values fill the message placeholders in that order, so an id found 3 times gives one
            ' failure rule showing the id and 3.
            Dim unknownIDs = mFieldIntegrity.GetUnknownFieldIdsInEntityFilters
            If unknownIDs.Any Then
                For Each unknownId In unknownIDs
                    validationResult.Rules.Add(New ValidationRuleFailed(
                                               Common.Language.My.Resources.LangResource.SQLite,
                                               String.Format(
                                                  Common.Language.My.Resources.LangResource.TableEntityFiltersContainsUnknownFieldId01Times,
                                                  unknownId.UnknownId,
                                                  unknownId.Count)))
                Next
            End If
            ' Failures from the previous lookup do not stop this one, so all four locations are
            ' always queried and every unknown id across them is reported in a single pass.
            unknownIDs = mFieldIntegrity.GetUnknownFieldIdsInConditions
            If unknownIDs.Any Then
                For Each UnknownID In unknownIDs
                    validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           String.Format(
                                              Common.Language.My.Resources.LangResource.TableConditionsContainsUnknownFieldId01Times,
                                              UnknownID.UnknownId,
                                              UnknownID.Count)))
                Next
            End If
            unknownIDs = mFieldIntegrity.GetUnknownFieldIdsInPrintEntityReports
            If unknownIDs.Any Then
                For Each UnknownID In unknownIDs
                    validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           String.Format(
                                              Common.Language.My.Resources.LangResource.TablePrintEntityReportColumnsContainsUnknownFieldId01Times,
                                              UnknownID.UnknownId,
                                              UnknownID.Count)))
                Next
            End If
            unknownIDs = mFieldIntegrity.GetUnknownFieldIdsInPrintEntitySummary
            If unknownIDs.Any Then
                For Each UnknownID In unknownIDs
                    validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           String.Format(
                                              Common.Language.My.Resources.LangResource.TablePrintEntitySummaryRowsContainsUnknownFieldId01Times,
                                              UnknownID.UnknownId,
                                              UnknownID.Count)))
                Next
            End If
            ' The success rule is added only if Valid still holds after the four lookups, so it
            ' does not sit alongside failures added here.
            If validationResult.Valid Then validationResult.Rules.Add(
                    New ValidationRuleSucces(
                        Common.Language.My.Resources.LangResource.SQLite,
                        Common.Language.My.Resources.LangResource.SuccesfullyCheckedFieldIdIntegrityInDatabaseData))
        End Sub

        Private Sub CacheResultToEntityConverter(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
            Try
                ' The converter that is returned is discarded; this step only records whether it
                ' can be obtained without an exception.
                Dim Entities As New DAL.SQLite.Repositories.EntityRepository(manifest, manifest.EntityType)
                Entities.GetResultToEntityConverter()
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(
                                           Common.Language.My.Resources.LangResource.SQLite,
                                           Common.Language.My.Resources.LangResource.FailureDuringCachingResultToEntityConverter,
                                           ex))
            End Try
            ' When the Catch has added a failure and Valid has become false, this success rule is
            ' skipped, so the step never reports both outcomes.
            If validationResult.Valid Then validationResult.Rules.Add(
                    New ValidationRuleSucces(
                        Common.Language.My.Resources.LangResource.SQLite,
                        Common.Language.My.Resources.LangResource.SuccesfullyCachedResultToEntityConverter))
        End Sub
    End Class

End Namespace
