Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.UI.Templates.Simple.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity
Imports LanviRio.DAL

''' <summary>
''' Address book template: beyond the manifest it inherits, it fills a newly created database
''' with a startup filter, print and export definitions and one sample contact.
''' </summary>
Public Class AddressbookManifestTemplate : Inherits BaseManifestTemplate


    Public Sub New()
        ' Uses order 2, after the blank template's 1. The manifest XML comes from an embedded
        ' resource whose name must match exactly, including the namespace prefix.
        MyBase.New(LangResource.Addressbook, LangResource.ManageYourContactsEasilyAndQuicklyInThisAddressBook, Global.LanviRio.UI.Templates.Simple.My.Resources.BitmapResource.book_addresses, 2, GetXmlManifestFromEmbeddedRes("LanviRio.UI.Templates.Simple.Manifest_Addressbook.xml"))
    End Sub

    ''' <summary>
    ''' Runs the base helpers in a fixed sequence and enters each one only if
    ''' validationResult.Valid is still true after the previous one, so the first failure skips
    ''' every later step. The filter created first is the one passed on as the startup filter.
    ''' </summary>
    Public Overrides Sub PostDatabaseCreation(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Dim filter As EntityFilter = AddAllItemsFilter(validationResult, manifest)

        If validationResult.Valid Then
            AddFilterToStartupFilters(validationResult, manifest, filter)

            If validationResult.Valid Then
                AddDefaultEntityPrintReport(validationResult, manifest)

                If validationResult.Valid Then
                    AddDefaultEntityPrintSummary(validationResult, manifest)

                    If validationResult.Valid Then
                        AddDefaultExportCsv(validationResult, manifest)

                        If validationResult.Valid Then
                            AddDefaultExportExcel(validationResult, manifest)

                            If validationResult.Valid Then
                                AddDefaultExportEmailApp(validationResult, manifest)

                                If validationResult.Valid Then
                                    AddDummyData(validationResult, manifest)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one contact from the manifest's entity, saves it, and records either a failure
    ''' rule or a success rule.
    ''' </summary>
    Private Sub AddDummyData(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Try
            Dim addressbookEntity As DynamicEntityBase = manifest.GetNewEntity

            ' Each field is found by its database column using Single, which throws on zero or
            ' several matches. The field's Name then picks the property by reflection on the
            ' entity's runtime type. Any throw here jumps to the Catch, and nothing is saved.
            addressbookEntity.GetType.GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "firstname").Name).SetValue(addressbookEntity, LangResource.DummyDataWelcome)
            addressbookEntity.GetType.GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "middlename").Name).SetValue(addressbookEntity, LangResource.DummyDataTo)
            addressbookEntity.GetType.GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "lastname").Name).SetValue(addressbookEntity, LangResource.DummyDataDatabaseApplicationPro)
            addressbookEntity.GetType.GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "email").Name).SetValue(addressbookEntity, LangResource.DummyDataInfoDatabaseapplicationproNet)
            addressbookEntity.GetType.GetProperty(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = "website").Name).SetValue(addressbookEntity, LangResource.DummyDataHttpsDatabaseapplicationproNet)

            ' The save is reached only after all five properties were set without a throw, and
            ' it goes through the repository built for manifest.EntityType.
            DAL.Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).Save(addressbookEntity)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDummyData, ex))
        End Try

        ' Valid is checked instead of a local flag, so the success message depends on every
        ' rule recorded so far, not only on this step's.
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDummyData))
        End If
    End Sub
End Class
