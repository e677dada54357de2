Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Common.Language
Imports LanviRio.UI.Templates.Wizard.My.Resources
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Manifest.Action
Imports LanviRio.Domain.Manifest.Field
Imports LanviRio.Domain.Manifest.Exporter

''' <summary>
''' Acts as a database template whose manifest comes from a wizard dialog instead of fixed text.
''' PreDatabaseCreation stores the dialog's XML in the inherited manifestText before the database is
''' built. PostDatabaseCreation then adds defaults to the created manifest in a fixed order. Every
''' step reports into one shared ValidationResult, and each later step runs only while that result
''' is still valid.
''' </summary>
Public Class WizardManifestTemplate
    Inherits UI.Templates.Simple.BaseManifestTemplate

#Region "Constructor"

    Public Sub New()
        MyBase.New(LangResource.NewDatabaseWizard, LangResource.WizardDescription, My.Resources.BitmapResource.magic_wand_2_32x32, 0, String.Empty)
    End Sub

#End Region

#Region "Pre Database Creation"

    ''' <summary>
    ''' Show the wizard and take over the generated manifest
    ''' </summary>
    ''' <param name="validationResult"></param>
    ''' <remarks></remarks>
    Public Overrides Sub PreDatabaseCreation(ByVal validationResult As ValidationResult)
        ' The start is logged first, so the result records that the wizard ran even when it is
        ' cancelled.
        validationResult.Rules.Add(New ValidationRuleSucces(LangResource.NewDatabaseWizardText, LangResource.WizardStarted))

        Using wizard As New FrmWizard
            ' Only an OK result takes the wizard's XML; any other close leaves manifestText as it
            ' was and falls through to the cancelled rule.
            If wizard.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                manifestText = wizard.ManifextXml
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.NewDatabaseWizardText, LangResource.WizardSuccesfull))
                ' Returning here skips the cancellation rule below, while the Using block still
                ' disposes the dialog.
                Return
            End If

            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.NewDatabaseWizardText, LangResource.WizardCancelled))
        End Using
    End Sub

#End Region

#Region "Post Database Creation"

    ''' <summary>
    ''' Add default reports for entities
    ''' </summary>
    ''' <param name="validationResult"></param>
    ''' <param name="manifest"></param>
    ''' <remarks></remarks>
    Public Overrides Sub PostDatabaseCreation(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        'Add default entity filter
        Dim defaultFilter As Filter.EntityFilter = AddAllItemsFilter(validationResult, manifest)
        ' Each check ends the chain once any rule has made the result invalid, so no later default
        ' is added after a failed step.
        If validationResult.Valid = False Then Return

        'Add filter to startup filters
        AddFilterToStartupFilters(validationResult, manifest, defaultFilter)
        If validationResult.Valid = False Then Return

        'Add default report action
        AddDefaultEntityPrintReport(validationResult, manifest)
        If validationResult.Valid = False Then Return

        'Add default print summary action
        AddDefaultEntityPrintSummary(validationResult, manifest)
        If validationResult.Valid = False Then Return

        'Add default csv exporter
        AddDefaultExportCsv(validationResult, manifest)
        If validationResult.Valid = False Then Return

        'Add default excel exporter
        AddDefaultExportExcel(validationResult, manifest)
        If validationResult.Valid = False Then Return

        'Add default mail export
        AddDefaultExportEmailApp(validationResult, manifest)
        If validationResult.Valid = False Then Return

        'Add dummy data
        AddDummyData(validationResult, manifest)
    End Sub

    ''' <summary>
    ''' Add dummy data
    ''' </summary>
    ''' <param name="validationResult"></param>
    ''' <param name="manifest"></param>
    ''' <remarks></remarks>
    Private Sub AddDummyData(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        ' A failure while creating or saving is recorded as a failed rule instead of being thrown,
        ' so the caller sees it through validationResult.
        Try
            'Create and save a new entity
            Dim entity As DynamicEntityBase = manifest.GetNewEntity
            ' Saves a fresh entity of the manifest's entity type through a repository from the
            ' data-access factory.
            DAL.Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).Save(entity)
        Catch ex As Exception
            'Handle error
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDummyData, ex))
        End Try

        'Handle succes
        If validationResult.Valid = True Then validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDummyData))
    End Sub

#End Region

End Class
