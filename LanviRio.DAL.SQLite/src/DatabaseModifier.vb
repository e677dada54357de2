Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.Repositories
Imports LanviRio.Domain.Manifest

''' <summary>
''' Applies a changed manifest to an existing database by altering its entity table.
''' </summary>
Public Class DatabaseModifier : Implements LanviRio.Domain.IDatabaseModifer

#Region "Properties"

    Public ReadOnly Property Manifest As IManifest Implements Domain.IDatabaseModifer.Manifest
#End Region

#Region "Constructor"

    Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub
#End Region

#Region "Members"

    ''' <summary>
    ''' Private, so it is reachable only through the interface. The start rule is always added
    ''' first. The repository is built from the current manifest and receives the modified one
    ''' to alter towards. Only the entity table is touched. A failure appends the exception
    ''' message to the rule text.
    ''' </summary>
    Private Sub ModifyDatabase(ByVal validationResult As ValidationResult, modifiedManifest As Domain.Manifest.IManifest) Implements Domain.IDatabaseModifer.ModifyDatabase
        validationResult.Rules.Add(New ValidationRuleSucces(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.StartedAlteringDatabase))

        Try
            'alter entity table
            Dim repository2 As New EntityTableRepository(Me.Manifest, Me.Manifest.EntityType)

            repository2.AlterTable(modifiedManifest)

            validationResult.Rules.Add(New ValidationRuleSucces(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.SuccesfullyAlteredDatabase))

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.UnableToAlterDatabaseStructure & ex.Message, ex))
        End Try


    End Sub
#End Region

End Class
