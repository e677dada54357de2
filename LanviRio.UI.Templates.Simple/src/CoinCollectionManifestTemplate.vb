Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.UI.Templates.Simple.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

''' <summary>
''' Derives from BaseManifestTemplate. The constructor supplies the template's display metadata and
''' manifest, and PostDatabaseCreation configures the new database and then seeds it.
''' </summary>
Public Class CoinCollectionManifestTemplate
    Inherits BaseManifestTemplate

    Public Sub New()
        ' Passes the localized name and description, an icon bitmap, a number and the manifest
        ' read from an embedded resource. That resource is found by its full namespace-qualified
        ' name, so moving or renaming the XML file breaks this lookup.
        MyBase.New(LangResource.CoinCollection,
                   LangResource.ManageYourCoinCollectionEasilyWithThisDatabaseTemplate,
                   BitmapResource.coin_stack_gold,
                   2,
                   BaseManifestTemplate.GetXmlManifestFromEmbeddedRes("LanviRio.UI.Templates.Simple.Manifest_CoinCollection.xml"))
    End Sub

    'After the database is created, add some dummy data for a positive first impression.
    Public Overrides Sub PostDatabaseCreation(validationResult As ValidationResult, manifest As IManifest)
        ' Every step reports into the same validationResult, and each one runs only if everything
        ' before it stayed valid. For example, if adding the startup filter fails, no reports,
        ' exports or sample rows are added. The filter returned here is passed to the next step.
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
                                ' Sample rows are inserted last, so they are only added once every
                                ' configuration step has succeeded.
                                AddDummyData(validationResult, manifest)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts three sample coins. Each field is found by its database column name, and its value
    ''' is written through reflection to the entity property named after that field. The column
    ''' names in the manifest XML must therefore match these literals exactly.
    ''' </summary>
    Private Sub AddDummyData(validationResult As ValidationResult, manifest As IManifest)
        Try
            Dim repGeneric As IEntityRepository
            Dim entity As DynamicEntityBase

            repGeneric = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
            ' Single throws if the country enum table is missing or appears more than once. The
            ' Catch below records that as a failure.
            Dim eflCountry = (From x In manifest.EnumLists Where x.DatabaseTable = "tbl_enum_country").Single

            'entity 1
            entity = manifest.GetNewEntity
            ' Selects the enum item whose Value equals the predefined constant. The whole item,
            ' not just its value, is then stored in the country property.
            Dim param As IEnumFieldItem = (From x In eflCountry.Items Where x.Value = Global.My.Resources.CountryListPredifined.nl).Single
            ' Single throws if no field or more than one field maps to the column. If GetProperty
            ' finds no property with the field's name, it returns Nothing, and calling SetValue on
            ' it throws.
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "country").Single.Name).SetValue(entity, param)
            ' PropertyInfo.SetValue does not convert values. The property types must accept the
            ' boxed Integer here, and the Double and String values below, or an ArgumentException
            ' is thrown.
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "mintageyear").Single.Name).SetValue(entity, 2011)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "facevalue").Single.Name).SetValue(entity, "2 euro")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "diameter").Single.Name).SetValue(entity, 25.75)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "weight").Single.Name).SetValue(entity, 8.85)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "alloy").Single.Name).SetValue(entity, "Bimetal: CuNi, nordic gold")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "photofront").Single.Name).SetValue(entity, My.Resources.BitmapResource.Coin1Front)
            ' Each entity is saved on its own. This method does nothing to remove rows already
            ' saved if a later coin fails.
            repGeneric.Save(entity)

            'entity 2
            entity = manifest.GetNewEntity
            param = (From x In eflCountry.Items Where x.Value = Global.My.Resources.CountryListPredifined.sk).Single
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "country").Single.Name).SetValue(entity, param)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "mintageyear").Single.Name).SetValue(entity, 2025)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "facevalue").Single.Name).SetValue(entity, "2 euro")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "diameter").Single.Name).SetValue(entity, 25.75)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "weight").Single.Name).SetValue(entity, 8.85)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "alloy").Single.Name).SetValue(entity, "Bimetal: CuNi, nordic gold")
            ' Only the second coin sets design. Columns a coin does not set keep whatever
            ' GetNewEntity gave them.
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "design").Single.Name).SetValue(entity, "Karol Ličko")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "photofront").Single.Name).SetValue(entity, My.Resources.BitmapResource.Coin2Front)
            repGeneric.Save(entity)

            'entity 3
            entity = manifest.GetNewEntity
            param = (From x In eflCountry.Items Where x.Value = Global.My.Resources.CountryListPredifined.es).Single
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "country").Single.Name).SetValue(entity, param)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "mintageyear").Single.Name).SetValue(entity, 2024)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "facevalue").Single.Name).SetValue(entity, "10 euro")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "diameter").Single.Name).SetValue(entity, 40.0)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "weight").Single.Name).SetValue(entity, 27.0)
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "alloy").Single.Name).SetValue(entity, "Silver")
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "photofront").Single.Name).SetValue(entity, My.Resources.BitmapResource.Coin3Front)
            ' Only the third coin sets both photofront and photoback.
            entity.GetType.GetProperty((From x In manifest.EntityDefinition.Fields Where x.DatabaseColumn = "photoback").Single.Name).SetValue(entity, My.Resources.BitmapResource.Coin3Back)
            repGeneric.Save(entity)
        Catch ex As Exception
            ' Any exception from the lookups, the reflection or a save becomes a failed rule that
            ' carries the exception, rather than propagating to the caller.
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDummyData, ex))
        End Try
        ' The earlier steps must all have been valid to reach this method, so Valid here is False
        ' only when the Catch above recorded a failure.
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDummyData))
        End If
    End Sub

End Class
