Imports LanviRio.Common
Imports LanviRio.DAL.MSSQL.Repositories
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest

''' <summary>
''' Applies a changed manifest to the database by handing it to an EntityTableRepository built from
''' the current manifest and its EntityType, recording start, success or failure as rules.
''' </summary>
Public Class DatabaseModifier
    Implements IDatabaseModifer

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest Implements IDatabaseModifer.Manifest

    ''' <summary>
    ''' Private, but reachable through IDatabaseModifer. Any exception from building the repository
    ''' or from AlterTable is caught and becomes a failed rule carrying the message and the
    ''' exception, so callers must inspect validationResult rather than expect a throw. The started
    ''' rule is already recorded in both cases.
    ''' </summary>
    Private Sub ModifyDatabase(validationResult As ValidationResult, modifiedManifest As IManifest) Implements IDatabaseModifer.ModifyDatabase
        validationResult.Rules.Add(New ValidationRuleSucces(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.StartedAlteringDatabase))
        Try
            Dim entityTableRepo As New EntityTableRepository(Manifest, Manifest.EntityType)
            entityTableRepo.AlterTable(modifiedManifest)
            validationResult.Rules.Add(New ValidationRuleSucces(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.SuccesfullyAlteredDatabase))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(Common.Language.My.Resources.LangResource.MSSQL, Common.Language.My.Resources.LangResource.UnableToAlterDatabaseStructure & ex.Message, ex))
        End Try
    End Sub

End Class
