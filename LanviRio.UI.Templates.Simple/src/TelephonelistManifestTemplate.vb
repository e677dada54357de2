Imports LanviRio.Common
Imports LanviRio.Domain.Manifest

''' <summary>
''' Sets up a phone book template and, once its database exists, fills it in step by step.
''' PostDatabaseCreation calls the base class helpers in a fixed order: all-rows filter, startup
''' filter, print report, print summary, then CSV, Excel and e-mail exports, and finally a sample
''' contact. Every step after the first runs only while the shared validationResult is still valid,
''' so the first failure leaves all later steps unrun. AddDummyData records its own outcome in that
''' same validationResult.
''' </summary>
Public Class TelephonelistManifestTemplate
    Inherits BaseManifestTemplate

    Public Sub New()
        ' The resource name passed to GetXmlManifestFromEmbeddedRes must match the embedded
        ' manifest's full name exactly, namespace prefix included.
        MyBase.New(My.Resources.LangResource.Telephonelist, My.Resources.LangResource.KeepTrackOfYourPhoneNumbersWithThisSimplePhoneBook, My.Resources.BitmapResource.phone_sound, 3, GetXmlManifestFromEmbeddedRes("LanviRio.UI.Templates.Simple.Manifest_Telephonelist.xml"))
    End Sub

    Public Overrides Sub PostDatabaseCreation(ByVal validationResult As LanviRio.Common.ValidationResult, ByVal manifest As IManifest)
        'add a filter containing "all rows"
        Dim filterAllItems = MyBase.AddAllItemsFilter(validationResult, manifest)

        'add this filter to startupfilters
        If validationResult.Valid Then
            ' The filter returned by AddAllItemsFilter is used only after validity is confirmed,
            ' so a filter whose creation failed is never registered for startup.
            MyBase.AddFilterToStartupFilters(validationResult, manifest, filterAllItems)

            'Add default Print Reports
            If validationResult.Valid Then
                MyBase.AddDefaultEntityPrintReport(validationResult, manifest)

                'Add default print summaries
                If validationResult.Valid Then
                    MyBase.AddDefaultEntityPrintSummary(validationResult, manifest)

                    'Add default export csv
                    If validationResult.Valid Then
                        MyBase.AddDefaultExportCsv(validationResult, manifest)

                        'Add default export Excel
                        If validationResult.Valid Then
                            MyBase.AddDefaultExportExcel(validationResult, manifest)

                            'Add default email option
                            If validationResult.Valid Then
                                MyBase.AddDefaultExportEmailApp(validationResult, manifest)

                                'Add DummyData
                                If validationResult.Valid Then
                                    ' The sample contact is added last, so no row is written if
                                    ' any earlier step failed.
                                    AddDummyData(validationResult, manifest)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub AddDummyData(ByVal validationResult As LanviRio.Common.ValidationResult, ByVal manifest As LanviRio.Domain.Manifest.IManifest)
        Try
            ' The entity's type comes from the manifest, so each value is set by reflection,
            ' mapping a DatabaseColumn to its property name. Single throws if a column is missing
            ' or appears twice, and the Catch turns that into a failed rule.
            Dim t = manifest.GetNewEntity()
            t.GetType().GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "firstname").Name).SetValue(t, My.Resources.LangResource.DummyDataWelcome)
            t.GetType().GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "middlename").Name).SetValue(t, My.Resources.LangResource.DummyDataTo)
            t.GetType().GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "lastname").Name).SetValue(t, My.Resources.LangResource.DummyDataDatabaseApplicationPro)
            t.GetType().GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "email").Name).SetValue(t, My.Resources.LangResource.DummyDataInfoDatabaseapplicationproNet)
            Dim repo = LanviRio.DAL.Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
            repo.Save(t)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.UnableToAddDummyData, ex))
        End Try
        ' Valid is checked again because a caught exception has just added a failed rule, and
        ' success must not be reported alongside it.
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.General, My.Resources.LangResource.SuccesfullyAddedDummyData))
        End If
    End Sub

End Class
