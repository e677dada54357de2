Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO
Imports LanviRio.DAL.MSSQL.Model
Imports LanviRio.DAL.MSSQL.Scheme
Imports LanviRio.Common
Imports LanviRio.Common.Language.My.Resources
Imports LanviRio.DAL.MSSQL.Repositories
Imports LanviRio.Domain.Manifest

Namespace Validator

    ''' <summary>
    ''' Runs the MSSQL readiness checks for one manifest and records each outcome as a rule in the
    ''' caller's ValidationResult, keeping the connection and path objects it builds along the way
    ''' available through read-only properties.
    ''' </summary>
    Public Class DatabaseValidator
        Implements Domain.IDatabaseValidation

        Private _Manifest As IManifest
        ''' <summary>
        ''' Stays Nothing until GetFileInfoFromPath succeeds during Validate.
        ''' </summary>
        Private _PathFileInfo As FileInfo = Nothing
        ''' <summary>
        ''' Filled by ReadConnectionInfo; GetFileInfoFromPath reads its Path, so the connection must
        ''' be read before that step.
        ''' </summary>
        Private _DataAccessInfo As DatabaseConnection = Nothing

        ''' <summary>
        ''' Shared signature that lets the check steps be stored in a list and run in order.
        ''' </summary>
        Public Delegate Sub ValidationMethodDelegate(validationResult As ValidationResult, manifest As IManifest)

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Public ReadOnly Property PathFileInfo As FileInfo
            Get
                Return _PathFileInfo
            End Get
        End Property

        Public ReadOnly Property DataAccessInfo As DatabaseConnection
            Get
                Return _DataAccessInfo
            End Get
        End Property

        Public Sub Validate(validationResult As ValidationResult) Implements IValidatable.Validate

            ' Runs outside the list because every later step relies on the connection data it
            ' stores.
            ReadConnectionInfo(validationResult, _Manifest)

            ' Valid reflects every rule already in the result, so a failure recorded before this
            ' call also stops the run here.
            If Not validationResult.Valid Then Return

            ' Order matters: path, table layout, field id integrity, then the converter, with each
            ' step assuming the earlier ones passed.
            Dim validationMethods As New List(Of ValidationMethodDelegate)() From {
            AddressOf Me.GetFileInfoFromPath,
            AddressOf Me.DatabaseDynamicTableStructureCheck,
            AddressOf Me.DatabaseFieldIdIntegrityCheck,
            AddressOf Me.CacheResultToEntityConverter
            }

            For Each toCall As ValidationMethodDelegate In validationMethods
                toCall(validationResult, _Manifest)
                ' Stops at the first step after which the result is no longer valid, so later
                ' checks never run against a broken store.
                If Not validationResult.Valid Then Return
            Next

        End Sub

        Private Sub GetFileInfoFromPath(validationResult As ValidationResult, manifest As IManifest)

            Try

                ' The FileInfo constructor checks only the path's form, not whether the file
                ' exists. An invalid path, or a Nothing connection, throws here and becomes a
                ' failed rule.
                _PathFileInfo = New FileInfo(_DataAccessInfo.Path)

                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyCreatedFileInfoObjectFromPath))

            Catch ex As Exception

                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToGetFileInfoObjectFromPath, ex))

            End Try

        End Sub

        Private Sub ReadConnectionInfo(validationResult As ValidationResult, manifest As IManifest)

            Try

                ' CType throws InvalidCastException when the manifest carries a different
                ' connection type. That exception is recorded as a failure instead of escaping
                ' Validate. A Nothing connection passes this cast unchanged.
                _DataAccessInfo = CType(manifest.DatabaseConnection, DatabaseConnection)

                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyReadMSSQLConnectionInfoFromManifest))

            Catch ex As Exception

                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToReadMSSQLConnectionInfoFromManifest, ex))

            End Try

        End Sub

        Private Sub DatabaseDynamicTableStructureCheck(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)

            Try
                ' SchemeVerifier adds its own rules to validationResult, so the catch below
                ' reports only exceptions, not layout mismatches.
                Dim databaseVerifier As New SchemeVerifier(validationResult, manifest, manifest.EntityType)
                databaseVerifier.VerifyDatabase()

            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.UnableToVerifyDynamicTablesInDatabase, ex))
            End Try

        End Sub

        ''' <summary>
        ''' Has no Try, so an exception from the repository leaves Validate uncaught instead of
        ''' becoming a rule.
        ''' </summary>
        Private Sub DatabaseFieldIdIntegrityCheck(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)

            Dim fieldIdIntegrityRepository As New FieldIdIntegrityRepository(manifest, manifest.EntityType)

            ' Each item pairs an unknown field id with its occurrence count. Id 42 found 3 times
            ' gives one failed rule formatted with 42 and 3.
            Dim integrityCheckIds As IEnumerable(Of Domain.FieldIdIntegrity.IntegrityCheckId) = fieldIdIntegrityRepository.GetUnknownFieldIdsInEntityFilters

            If integrityCheckIds.Any Then
                For Each integrityCheckId As Domain.FieldIdIntegrity.IntegrityCheckId In integrityCheckIds
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, String.Format(LangResource.TableEntityFiltersContainsUnknownFieldId01Times, integrityCheckId.UnknownId, integrityCheckId.Count)))
                Next
            End If

            ' All four locations are queried even when earlier ones had unknown ids, so one run
            ' reports every bad reference.
            integrityCheckIds = fieldIdIntegrityRepository.GetUnknownFieldIdsInConditions

            If integrityCheckIds.Any Then
                For Each integrityCheckId As Domain.FieldIdIntegrity.IntegrityCheckId In integrityCheckIds
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, String.Format(LangResource.TableConditionsContainsUnknownFieldId01Times, integrityCheckId.UnknownId, integrityCheckId.Count)))
                Next
            End If

            integrityCheckIds = fieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntityReports

            If integrityCheckIds.Any Then
                For Each integrityCheckId As Domain.FieldIdIntegrity.IntegrityCheckId In integrityCheckIds
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, String.Format(LangResource.TablePrintEntityReportColumnsContainsUnknownFieldId01Times, integrityCheckId.UnknownId, integrityCheckId.Count)))
                Next
            End If

            integrityCheckIds = fieldIdIntegrityRepository.GetUnknownFieldIdsInPrintEntitySummary

            If integrityCheckIds.Any Then
                For Each integrityCheckId As Domain.FieldIdIntegrity.IntegrityCheckId In integrityCheckIds
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, String.Format(LangResource.TablePrintEntitySummaryRowsContainsUnknownFieldId01Times, integrityCheckId.UnknownId, integrityCheckId.Count)))
                Next
            End If


            ' The success rule is added only when no failure exists anywhere in the result,
            ' including the ones just added above.
            If validationResult.Valid Then
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyCheckedFieldIdIntegrityInDatabaseData))
            End If

        End Sub

        Private Sub CacheResultToEntityConverter(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)

            Try
                Dim repo As New EntityRepository(manifest, manifest.EntityType)

                ' The returned converter is discarded. The call runs so that any error while
                ' building it is reported during validation.
                repo.GetResultToEntityConverter()

            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL, LangResource.FailureDuringCachingResultToEntityConverter, ex))
            End Try

            ' A caught exception above leaves the result invalid, so the success rule is skipped
            ' in that case.
            If validationResult.Valid Then
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL, LangResource.SuccesfullyCachedResultToEntityConverter))
            End If

        End Sub

    End Class

End Namespace
