Imports System.Xml
Imports System.Windows.Forms
Imports LanviRio.Common
Imports LanviRio.Common.Exceptions
Imports LanviRio.Common.Helpers
Imports LanviRio.Loader.Manifest.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.EntityDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Settings.Viewer.Database

''' <summary>
''' Turns a manifest's XML, read from the database or taken from constructor text, into an
''' EntityManifest through an ordered chain of step methods that all record rules on one shared
''' ValidationResult. ExecuteValidationDelegates runs the chain and stops once the result becomes
''' invalid. Early steps read only Id and SchemeVersion, so an older manifest can raise
''' TryManifestVersionUpdate and, after a successful migration, the chain restarts from its first
''' step. Later steps build categories, enum lists, fields, columns, summary controls, actions,
''' toolbar items and the entity definition from what earlier steps stored in private fields, and
''' optional database steps then load settings.
''' </summary>
Public Class XmlManifestLoader : Implements IDisposable

    ''' <summary>
    ''' Signature shared by every step in the chains: each receives the shared result and records
    ''' its outcome as rules on it, returning nothing.
    ''' </summary>
    Public Delegate Sub ValidationMethodDelegate(ByVal validationResult As ValidationResult)

    ''' <summary>
    ''' Raised when the manifest's scheme version is older than the application's; a handler
    ''' attempts the migration and reports through MigrationEventArgs.Success, and a success makes
    ''' the loader rerun every step from the start.
    ''' </summary>
    Public Event TryManifestVersionUpdate As TryManifestVersionUpdateEventHandler
    Public Delegate Sub TryManifestVersionUpdateEventHandler(ByVal sender As Object, ByVal e As MigrationEventArgs)

    ''' <summary>
    ''' Set by SchemeVersionApplicationMatch after a successful migration;
    ''' ExecuteValidationDelegates clears it at the start of each pass, ends the pass when it
    ''' becomes set, and then runs the same list again.
    ''' </summary>
    Private databaseMigrated As Boolean
    Private _SourceDataAccessConnection As IDatabaseConnection
    ''' <summary>
    ''' Nothing when the existing-database constructor was used, and after a successful migration;
    ''' LoadManifestXmlFromDatabase uses this to choose between reading the database and taking
    ''' this text.
    ''' </summary>
    Private _SourceManifestTextNewDatabase As String
    ''' <summary>
    ''' The result passed into Validate; every step appends to this same object, so rules from all
    ''' passes, including those from before a migration rerun, accumulate in it.
    ''' </summary>
    Private _Result As ValidationResult
    Private _Id As Guid
    Private _SchemeVersion As Integer
    Private _XmlDoc As XmlDocument
    Private _ManifestObjRawContents As String
    Private _ManifestObjInfo As ManifestInfo
    Private _ManifestObjDataAccess As IDatabaseConnection
    ''' <summary>
    ''' Keyed by category Id; filled by CreateObjCategories and read by the field, summary control
    ''' and entity definition steps.
    ''' </summary>
    Private _ManifestObjCategories As Dictionary(Of Integer, IFieldCategoryDefinition)
    ''' <summary>
    ''' Keyed by list Id; enum field definitions receive this dictionary to find their lists.
    ''' </summary>
    Private _ManifestObjEnumFieldLists As Dictionary(Of Integer, EnumFieldList)
    ''' <summary>
    ''' Keyed by field Name; after CreateObjFields it holds only fields matched to one of the parsed
    ''' categories, inserted in category order.
    ''' </summary>
    Private _ManifestObjFields As Dictionary(Of String, IBaseFieldDefinition)
    Private _ManifestObjDefaultColumns As EntityListColumnCollectionStatic
    ''' <summary>
    ''' Starts as an empty list, unlike most collections here, and is replaced by a new list sorted
    ''' by Order in CreateObjSummaryControls.
    ''' </summary>
    Private _ManifestObjSummaryDefinition As List(Of ISummaryControl) = New List(Of ISummaryControl)
    Private _ManifestObjEntityActions As List(Of IEntityActionDefinition)
    ''' <summary>
    ''' Starts as an empty list and is replaced by a new list sorted by Order in
    ''' CreateObjToolbarItems.
    ''' </summary>
    Private _ManifestObjToolbarItems As List(Of IToolbarControlDefinition) = New List(Of IToolbarControlDefinition)
    Private _ManifestObjEntityDefinition As EntityDefinition
    ''' <summary>
    ''' Set by CreateManifest, to Nothing when construction failed; CreateEntity and the database
    ''' steps read it through Manifest.
    ''' </summary>
    Private _Manifest As EntityManifest

    ''' <summary>
    ''' For an existing database: the manifest XML is later read from the database through this
    ''' connection. A Nothing connection is accepted here and only reported as a failed rule once
    ''' Validate runs.
    ''' </summary>
    Public Sub New(ByVal dataAccessConnectionExistingDatabase As IDatabaseConnection)
        Me._SourceDataAccessConnection = dataAccessConnectionExistingDatabase
    End Sub

    ''' <summary>
    ''' For a new database whose manifest text is supplied directly; Nothing text throws
    ''' ArgumentNullException at once, while an empty string passes this check and is left to the
    ''' schema and parse steps.
    ''' </summary>
    Public Sub New(ByVal dataAccessConnectionNewDatabase As IDatabaseConnection, ByVal manifestTextNewDatabase As String)
        If (manifestTextNewDatabase Is Nothing) Then
            Throw New ArgumentNullException
        End If
        Me._SourceDataAccessConnection = dataAccessConnectionNewDatabase
        Me._SourceManifestTextNewDatabase = manifestTextNewDatabase
    End Sub

    Public ReadOnly Property SourceDataAccessConnection As IDatabaseConnection
        Get
            Return _SourceDataAccessConnection
        End Get
    End Property

    Public ReadOnly Property SourceManifestTextNewDatabase As String
        Get
            Return _SourceManifestTextNewDatabase
        End Get
    End Property

    Public ReadOnly Property Result As ValidationResult
        Get
            Return _Result
        End Get
    End Property

    Public ReadOnly Property Id As Guid
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property SchemeVersion As Integer
        Get
            Return _SchemeVersion
        End Get
    End Property

    Private Property XmlDoc As XmlDocument
        Get
            Return _XmlDoc
        End Get
        Set(ByVal value As XmlDocument)
            _XmlDoc = value
        End Set
    End Property

    Private Property ManifestObjRawContents As String
        Get
            Return _ManifestObjRawContents
        End Get
        Set(ByVal value As String)
            _ManifestObjRawContents = value
        End Set
    End Property

    Private Property ManifestObjInfo As ManifestInfo
        Get
            Return _ManifestObjInfo
        End Get
        Set(ByVal value As ManifestInfo)
            _ManifestObjInfo = value
        End Set
    End Property

    Private Property ManifestObjDataAccess As IDatabaseConnection
        Get
            Return _ManifestObjDataAccess
        End Get
        Set(value As IDatabaseConnection)
            _ManifestObjDataAccess = value
        End Set
    End Property

    Private Property ManifestObjCategories As Dictionary(Of Integer, IFieldCategoryDefinition)
        Get
            Return _ManifestObjCategories
        End Get
        Set(value As Dictionary(Of Integer, IFieldCategoryDefinition))
            _ManifestObjCategories = value
        End Set
    End Property

    Private Property ManifestObjEnumFieldLists As Dictionary(Of Integer, EnumFieldList)
        Get
            Return _ManifestObjEnumFieldLists
        End Get
        Set(value As Dictionary(Of Integer, EnumFieldList))
            _ManifestObjEnumFieldLists = value
        End Set
    End Property

    Private Property ManifestObjFields As Dictionary(Of String, IBaseFieldDefinition)
        Get
            Return _ManifestObjFields
        End Get
        Set(value As Dictionary(Of String, IBaseFieldDefinition))
            _ManifestObjFields = value
        End Set
    End Property

    Private Property ManifestObjDefaultColumns As EntityListColumnCollectionStatic
        Get
            Return _ManifestObjDefaultColumns
        End Get
        Set(value As EntityListColumnCollectionStatic)
            _ManifestObjDefaultColumns = value
        End Set
    End Property

    Private Property ManifestObjSummaryDefinition As List(Of ISummaryControl)
        Get
            Return Me._ManifestObjSummaryDefinition
        End Get
        Set(value As List(Of ISummaryControl))
            Me._ManifestObjSummaryDefinition = value
        End Set
    End Property

    Private Property ManifestObjEntityActions As List(Of IEntityActionDefinition)
        Get
            Return Me._ManifestObjEntityActions
        End Get
        Set(value As List(Of IEntityActionDefinition))
            Me._ManifestObjEntityActions = value
        End Set
    End Property

    Private Property ManifestObjToolbarItems As List(Of IToolbarControlDefinition)
        Get
            Return Me._ManifestObjToolbarItems
        End Get
        Set(value As List(Of IToolbarControlDefinition))
            Me._ManifestObjToolbarItems = value
        End Set
    End Property

    Private Property ManifestObjEntityDefinition As EntityDefinition
        Get
            Return Me._ManifestObjEntityDefinition
        End Get
        Set(value As EntityDefinition)
            Me._ManifestObjEntityDefinition = value
        End Set
    End Property

    Public ReadOnly Property Manifest As EntityManifest
        Get
            Return Me._Manifest
        End Get
    End Property

    ''' <summary>
    ''' Runs the full build-and-check chain and returns the same result object passed in, now
    ''' holding every rule the steps added. Result.Valid tells the caller whether Manifest is
    ''' usable; when includeDatabase is True the database steps run only if the manifest chain left
    ''' the result valid.
    ''' </summary>
    Public Function Validate(ByVal parentValidationResult As ValidationResult, ByVal includeDatabase As Boolean) As ValidationResult
        Me._Result = parentValidationResult

        ' The order is a dependency chain: each step reads what an earlier one stored.
        ' CreateObjFields needs categories and enum lists, CreateObjToolbarItems needs entity
        ' actions, and CreateEntity needs the manifest, so moving a step ahead of its source hands
        ' it Nothing or objects from a previous pass.
        Dim localValidationMethods As New List(Of ValidationMethodDelegate) From {
            AddressOf ValidateDataAccessConnection,
            AddressOf LoadManifestXmlFromDatabase,
            AddressOf ManifestVersionsXsdValid,
            AddressOf CreateXmlDocument,
            AddressOf VersionsReadable,
            AddressOf SchemeVersionApplicationMatch,
            AddressOf ManifestFullXsdValid,
            AddressOf CreateObjInfo,
            AddressOf CreateObjCategories,
            AddressOf CreateObjEnumItems,
            AddressOf CreateObjFields,
            AddressOf CreateObjDefaultColumns,
            AddressOf CreateObjSummaryControls,
            AddressOf CreateObjEntityActions,
            AddressOf CreateObjToolbarItems,
            AddressOf CreateObjEntityDefinition,
            AddressOf CreateManifest,
            AddressOf CreateEntity
        }
        Me.ExecuteValidationDelegates(localValidationMethods)

        If includeDatabase And Me.Result.Valid Then
            ' Run as a separate pass after the manifest chain, so these always see the final
            ' Manifest. TryApplyDatabaseManifestInfo reads the settings that LoadKeyValueSettings
            ' has just loaded, so those two must stay in this order.
            Dim localValidationMethodsDBO As New List(Of ValidationMethodDelegate) From {
                AddressOf ValidateDatabase,
                AddressOf LoadKeyValueSettings,
                AddressOf Me.TryApplyDatabaseManifestInfo
                }
            Me.ExecuteValidationDelegates(localValidationMethodsDBO)
            localValidationMethodsDBO.Clear()
            localValidationMethodsDBO = Nothing
        End If

        localValidationMethods.Clear()
        localValidationMethods = Nothing

        Return Me.Result
    End Function

    ''' <summary>
    ''' Runs the steps in list order against Me.Result and stops at the first step after which the
    ''' result is invalid. When a step reports a migration, the pass ends there and the whole list
    ''' runs again from its first step, so the migrated manifest is reloaded and checked from
    ''' scratch. Example: a manifest at scheme version 9 migrates, and the second pass reads version
    ''' 11 and continues to the end.
    ''' </summary>
    Private Sub ExecuteValidationDelegates(ByVal list As List(Of ValidationMethodDelegate))
        ' Cleared per pass; otherwise the recursive call would end again right after its first
        ' step.
        Me.databaseMigrated = False

        ' A full collection with pending finalizers is forced before and after the steps on every
        ' pass, reruns included.
        GCHelper.CollectAndWaitForPendingFinalizers()

        For Each delegateMethod In list
            delegateMethod(Me.Result)
            If Not Me.Result.Valid Then
                Exit For
            End If
            If Me.databaseMigrated Then
                Exit For
            End If
        Next

        GCHelper.CollectAndWaitForPendingFinalizers()

        ' The rerun depends on this flag alone and reuses the same list and result; the new pass
        ' clears the flag before its first step.
        If Me.databaseMigrated Then
            Me.ExecuteValidationDelegates(list)
        End If
    End Sub


    ''' <summary>
    ''' Copies the constructor's connection into ManifestObjDataAccess, the field later steps read,
    ''' and lets the connection add its own rules through its Validate. A missing connection becomes
    ''' a failed rule rather than an exception, so the chain stops here before any step dereferences
    ''' it.
    ''' </summary>
    Private Sub ValidateDataAccessConnection(ByVal validationResult As ValidationResult)
        If Me.SourceDataAccessConnection Is Nothing Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                LangResource.NoDataAccessConnectionProvided))
        Else
            Me.ManifestObjDataAccess = Me.SourceDataAccessConnection
            Me.ManifestObjDataAccess.Validate(Me.Result)

            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                                LangResource.ValidDataAccessConnectionProvided))
        End If
    End Sub

    ''' <summary>
    ''' Chooses where the raw XML comes from. With no supplied text, a database manifest loader
    ''' built by Factory on the checked connection fetches it and records its own rules. Otherwise
    ''' the supplied text is used and the database is not read in this step.
    ''' </summary>
    Private Sub LoadManifestXmlFromDatabase(ByVal validationResult As ValidationResult)
        If Me.SourceManifestTextNewDatabase Is Nothing Then
            Dim manifestLoader As IDatabaseManifestLoader = Factory.GetDatabaseManifestLoaderInstance(Me.ManifestObjDataAccess)
            manifestLoader.TryGetManifestXml(validationResult)
            ' Stored even if the fetch recorded a failure; the loop stops after this step in that
            ' case, so the value is never parsed.
            Me.ManifestObjRawContents = manifestLoader.ManifestXml

        Else
            Me.ManifestObjRawContents = Me.SourceManifestTextNewDatabase
        End If
    End Sub

    ''' <summary>
    ''' Checks the raw text only against the embedded versions schema named here, before any full
    ''' parse. Because the full schema is checked only after the scheme version matches, a manifest
    ''' written for an older scheme can still pass this step and reach the migration offer instead
    ''' of failing early.
    ''' </summary>
    Private Sub ManifestVersionsXsdValid(ByVal validationResult As ValidationResult)
        Dim xsdValidator As XsdValidator = New XsdValidator(Me.ManifestObjRawContents, "LanviRio.Loader.Manifest.XMLVersionScheme.xsd", validationResult)
        xsdValidator.Validate()
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                                LangResource.ManifestFileSuccesfullyValidatedAgainstVersionXSD))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                LangResource.ManifestFileUnsuccesfullyValidatedAgainstVersionXSD))
        End If
    End Sub

    ''' <summary>
    ''' Parses the raw text into an XmlDocument. Any parse exception becomes a failed rule carrying
    ''' the exception, and the new empty document stays in XmlDoc.
    ''' </summary>
    Private Sub CreateXmlDocument(ByVal validationResult As ValidationResult)
        Me.XmlDoc = New XmlDocument
        Try
            Dim ioStream As IO.StringReader = New IO.StringReader(Me.ManifestObjRawContents)
            Me.XmlDoc.Load(ioStream)
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedXMLDocumentObjectFromManifestFile))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                            LangResource.UnableToCreateXMLDocumentObjectFromManifestFile,
                                                            ex))
        End Try

    End Sub

    ''' <summary>
    ''' Reads Id and SchemeVersion from the root manifest element in two separate Try blocks, so a
    ''' bad Id and a bad version are both reported in one run. A malformed Guid string or a
    ''' non-numeric version throws and becomes a failed rule. The success rules are added only when
    ''' the result is still valid after both reads.
    ''' </summary>
    Private Sub VersionsReadable(ByVal validationResult As ValidationResult)
        Dim selectNode As XmlNode = Me.XmlDoc.SelectSingleNode("/manifest")

        Try
            Me._Id = New Guid(XmlHelper.GetAttributeValue(selectNode, "Id"))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                LangResource.UnableToReadIDFromManifestFile,
                                                                ex))
        End Try
        Try
            Me._SchemeVersion = CInt(XmlHelper.GetAttributeValue(selectNode, "SchemeVersion"))
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                LangResource.UnableToReadSchemeVersionFromManifestFile,
                                                                ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            String.Format(LangResource.ManifestIDSuccesfullyRead0,
                                                                          Me._Id.ToString)))
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                                String.Format(LangResource.ManifestSchemeVersionSuccesfullyRead0,
                                                                          Me._SchemeVersion)))
        End If
    End Sub

    ''' <summary>
    ''' Compares the manifest's scheme version with the application's version, fixed here at 11.
    ''' Equal passes; older warns and raises TryManifestVersionUpdate; newer fails and asks for an
    ''' application update. Examples: 11 passes, 9 starts a migration, 12 fails.
    ''' </summary>
    Private Sub SchemeVersionApplicationMatch(ByVal validationResult As ValidationResult)

        Dim applicationSchemeVersion As Integer = EntityManifestBase.CONST_SCHEME_VERSION_APPLICATION

        If applicationSchemeVersion = Me.SchemeVersion Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                                String.Format(LangResource.ManifestSchemeVersionMatchesWithApplicationSchemeVersion0,
                                                                              applicationSchemeVersion)))

        ElseIf applicationSchemeVersion > Me.SchemeVersion Then
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.General,
                                                                   String.Format(LangResource.ApplicationSchemeVersion1IsNewerThanManifestSchemeVersion0,
                                                                                 Me.SchemeVersion,
                                                                                 applicationSchemeVersion)))
            validationResult.Rules.Add(New ValidationRuleWarning(LangResource.General,
                                                                   LangResource.LaunchingMigrationWizard))
            ' The handler gets the Id, version, raw XML and source connection, which is everything
            ' needed to rewrite the stored manifest. The args also carry the shared result, so the
            ' handler can add its own rules.
            Dim mfst As EntityManifestBase = New EntityManifestBase(Me.Id, Me.SchemeVersion, Me.ManifestObjRawContents, Me.SourceDataAccessConnection)
            Dim args As MigrationEventArgs = New MigrationEventArgs(mfst, validationResult)
            ' RaiseEvent does nothing when no handler is attached; in that case the outcome rests
            ' on whatever Success value the args already hold.
            RaiseEvent TryManifestVersionUpdate(Me, args)
            If args.Success Then
                ' Signals ExecuteValidationDelegates to end this pass and rerun all steps, so the
                ' migrated manifest is read again instead of continuing with the old one.
                Me.databaseMigrated = True
                ' The handler wrote the migrated manifest into the database; the supplied text is
                ' still the old one, so the rerun reads the database instead.
                Me._SourceManifestTextNewDatabase = Nothing
                validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                                   String.Format(LangResource.ManifestSchemeVersionSuccesfullyMigratedToVersion0,
                                                                                 applicationSchemeVersion)))
                validationResult.Rules.Add(New ValidationRuleWarning(LangResource.General,
                                                                   LangResource.ReRunningAllValidationChecks))


            Else
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                   LangResource.ManifestSchemeVersionMigrateFailed))
            End If
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                            String.Format(LangResource.ManifestSchemeVersion0IsNewerThanApplicationSchemeManifestVersion1TryUpdatingApplication,
                                                                          Me.SchemeVersion,
                                                                          applicationSchemeVersion)))
        End If
    End Sub

    ''' <summary>
    ''' Validates the raw text against the complete schema supplied by XsdFullLoader; the Using
    ''' block closes the schema reader even if validation throws. It runs only after the version
    ''' match, so it always checks a manifest at the application's scheme version.
    ''' </summary>
    Private Sub ManifestFullXsdValid(ByVal validationResult As ValidationResult)
        Dim xsdLoader As XsdFullLoader = New XsdFullLoader()
        Using ioStream As IO.StringReader = xsdLoader.GetFullXsdStream()
            Dim xsdValidator As XsdValidator = New XsdValidator(Me.ManifestObjRawContents, ioStream, validationResult)
            xsdValidator.Validate()
        End Using

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.ManifestFileSuccesfullyValidatedAgainstFullXSD))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                            LangResource.ManifestFileUnsuccesfullyValidatedAgainstFullXSD))
        End If
    End Sub

    ''' <summary>
    ''' Builds ManifestInfo from the information element. TryApplyDatabaseManifestInfo may later
    ''' overwrite its Name, Description and Administrator with database values.
    ''' </summary>
    Private Sub CreateObjInfo(ByVal validationResult As ValidationResult)
        Dim selectNode As XmlNode = Me.XmlDoc.SelectSingleNode("/manifest/information")
        Try
            Me.ManifestObjInfo = New ManifestInfo(selectNode)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                            LangResource.UnableToCreateInformationObjectFromManifestFile,
                                            ex))
        End Try
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedInformationObject))
        End If
    End Sub

    ''' <summary>
    ''' Builds categories keyed by Id from every category element under entity. Each category
    ''' validates itself first, then Id and Order are each checked for duplicates independently.
    ''' Example: categories Id 1 Order 10 and Id 2 Order 10 are both stored, but the second adds a
    ''' duplicate-order failure; a category with a repeated Id is reported and not stored.
    ''' </summary>
    Private Sub CreateObjCategories(ByVal validationResult As ValidationResult)
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/entity/fieldcategories/category")
        Dim tempCategories As Dictionary(Of Integer, IFieldCategoryDefinition) = New Dictionary(Of Integer, IFieldCategoryDefinition)
        Dim tempOrdersFound As New List(Of Integer)
        For Each selectNode As XmlNode In selectNodes

            Dim tempCategory As FieldCategoryDefinition = Nothing
            Try
                tempCategory = New FieldCategoryDefinition(selectNode)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateCategoryObjectFromManifestFile,
                           ex))
            End Try
            If tempCategory IsNot Nothing Then
                tempCategory.Validate(validationResult)
                If Not tempCategories.ContainsKey(tempCategory.Id) Then
                    tempCategories.Add(tempCategory.Id, tempCategory)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoCategoriesWithSameIDDetected0IDMustBeUnique,
                                                                             tempCategory.Id)))
                End If
                If Not tempOrdersFound.Contains(tempCategory.Order) Then
                    tempOrdersFound.Add(tempCategory.Order)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoCategoriesWithSameORDERDetected0ORDERMustBeUnique,
                                                                             tempCategory.Order)))
                End If
            End If
        Next
        ' Stored even when failures were recorded; the chain stops after this step in that case,
        ' so later steps never read a partial dictionary.
        Me.ManifestObjCategories = tempCategories
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedCategoriesObject))
        End If
    End Sub

    ''' <summary>
    ''' For each list element, builds its items keyed by Key, dropping repeated keys with a failure.
    ''' The list is then built with its items sorted by Value using an ordinal, case-insensitive
    ''' comparison. Example: items Beta, alpha, Gamma are passed as alpha, Beta, Gamma. Lists are
    ''' keyed by Id, and a repeated list Id is reported and not stored.
    ''' </summary>
    Private Sub CreateObjEnumItems(ByVal validationResult As ValidationResult)
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/enumfieldlists/list")
        Dim tempLists As Dictionary(Of Integer, EnumFieldList) = New Dictionary(Of Integer, EnumFieldList)
        For Each selectNode As XmlNode In selectNodes
            Dim tempList As EnumFieldList = Nothing
            Dim tempItems As New Dictionary(Of Integer, EnumFieldItem)

            Dim selectNodesInner As XmlNodeList = selectNode.SelectNodes("item")
            For Each selectNodeInner As XmlNode In selectNodesInner
                Dim tempItem As EnumFieldItem = Nothing
                Try
                    tempItem = New EnumFieldItem(selectNodeInner)
                Catch ex As Exception
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                   LangResource.UnableToCreateEnumFieldItemObjectFromManifestFile,
                                                                   ex))
                End Try
                If tempItem IsNot Nothing Then
                    If Not tempItems.ContainsKey(tempItem.Key) Then
                        tempItems.Add(tempItem.Key, tempItem)
                    Else
                        validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                   String.Format(LangResource.TwoEnumitemsWithSameIDDetected0IDMustBeUnique,
                                                                                 tempItem.Key)))
                    End If
                End If
            Next

            Try
                tempList = New EnumFieldList(selectNode, tempItems.Values.OrderBy(Function(x) x.Value, StringComparer.OrdinalIgnoreCase))
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateEnumFieldListObjectFromManifestFile,
                           ex))
            End Try
            If tempList IsNot Nothing Then
                If Not tempLists.ContainsKey(tempList.Id) Then
                    tempLists.Add(tempList.Id, tempList)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                   String.Format(LangResource.TwoEnumlistsWithSameIDDetected0IDMustBeUnique,
                                                                                 tempList.Id)))
                End If
            End If

        Next
        Me.ManifestObjEnumFieldLists = tempLists
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedEnumFieldListsObject))
        End If
    End Sub


    ''' <summary>
    ''' Requires exactly one element under entities; zero, or two or more, add a failure and leave
    ''' ManifestObjFields untouched. Fields are parsed in document order, and at each parse the
    ''' dictionary passed in holds only the fields stored so far, which age, anniversary and concat
    ''' fields receive. Name, Id and DatabaseColumn are each checked for duplicates, but only a
    ''' repeated Name keeps the field out of the dictionary.
    ''' </summary>
    Private Sub CreateObjFields(ByVal validationResult As ValidationResult)
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/*")
        If selectNodes.Count = 1 Then
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                            LangResource.ManifestMustContainExactlyOneEntityDefinitionMultipleEntityDefinitionsAreNOTSupported))
            Exit Sub
        End If

        selectNodes = Me.XmlDoc.SelectNodes("/manifest/entities/entity/fields/*")
        ' Concat definitions are collected once and handed to every field parse; only
        ' ConcatFieldDefinition receives them.
        Dim concatNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/entity/concatfieldstrings/*")
        Dim tempFields As Dictionary(Of String, IBaseFieldDefinition) = New Dictionary(Of String, IBaseFieldDefinition)
        Dim tempIDsFound As New List(Of Integer)
        Dim tempColumnsFound As New List(Of String)
        Dim tempField As IBaseFieldDefinition = Nothing
        For Each selectNode As XmlNode In selectNodes

            tempField = Nothing
            Try
                tempField = ParseXmlField(selectNode, Me.ManifestObjCategories, Me.ManifestObjEnumFieldLists, tempFields, concatNodes)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateFieldObjectFromManifestFile,
                           ex))
            End Try
            If tempField IsNot Nothing Then
                tempField.Validate(validationResult)
                If Not tempFields.ContainsKey(tempField.Name) Then
                    tempFields.Add(tempField.Name, tempField)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               (String.Format(LangResource.TwoFieldsWithSameNameDetected0NameMustBeUnique,
                                                                              tempField.Name))))
                End If
                If Not tempIDsFound.Contains(tempField.Id) Then
                    tempIDsFound.Add(tempField.Id)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                (String.Format(LangResource.TwoFieldsWithSameIDDetected0IDMustBeUnique,
                                                                               tempField.Id))))
                End If
                If Not tempColumnsFound.Contains(tempField.DatabaseColumn) Then
                    tempColumnsFound.Add(tempField.DatabaseColumn)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               (String.Format(LangResource.TwoFieldsWithSameDatabasecolumnDetected0DatabasecolumnMustBeUnique,
                                                                              tempField.DatabaseColumn))))
                End If
            End If


        Next

        'add category check, make sure no 2 fields have same order in the same category.
        Dim checkedFields As New Dictionary(Of String, IBaseFieldDefinition)
        ' A second pass runs per category in ascending category order. Fields are matched to a
        ' category by object identity and sorted by their own Order, and a repeated Order within
        ' one category is a failure; orders may repeat across categories. The rebuilt dictionary
        ' is filled in category order, then field order, and keeps only fields whose Category is
        ' one of these category objects. Example: category A with two fields both at Order 1 gives
        ' one failure.
        For Each tempCategory As IFieldCategoryDefinition In Me.ManifestObjCategories.Values.OrderBy(Function(x) x.Order)
            Dim result = (From field In tempFields.Values Where field.Category Is tempCategory).OrderBy(Function(x) x.Order)
            Dim ordersFound As New List(Of Integer)
            For Each foundField As IBaseFieldDefinition In result
                If Not ordersFound.Contains(foundField.Order) Then
                    ordersFound.Add(foundField.Order)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                (String.Format(LangResource.TwoFieldsWithSameORDERWithinTheSameCategoryDetected0ORDERMustBeUniqueWithinTheCategory,
                                                                               foundField.Order))))
                End If
                checkedFields.Add(foundField.Name, foundField)
            Next
        Next

        ' From here ManifestObjFields is the rebuilt dictionary, and every later step receives
        ' this one.
        tempFields = checkedFields
        Me.ManifestObjFields = tempFields
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedFieldsObject))
        End If
    End Sub

    ''' <summary>
    ''' Builds the default list columns from the defaultcolumns element and its children, resolved
    ''' against the fields built before, and the collection then validates itself. A construction
    ''' failure leaves ManifestObjDefaultColumns as Nothing.
    ''' </summary>
    Private Sub CreateObjDefaultColumns(ByVal validationResult As ValidationResult)
        Dim selectNode As XmlNode = Me.XmlDoc.SelectSingleNode("/manifest/entities/entity/defaultcolumns")
        Dim concatNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/entity/defaultcolumns/*")
        Dim defaultColumns As EntityListColumnCollectionStatic = Nothing
        Try
            defaultColumns = New EntityListColumnCollectionStatic(selectNode, concatNodes, Me.ManifestObjFields.Values)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                           LangResource.UnableToCreateDefaultColumnsObjectFromManifestFile,
                                           ex))
        End Try
        If defaultColumns IsNot Nothing Then
            defaultColumns.Validate(validationResult)
        End If

        Me.ManifestObjDefaultColumns = defaultColumns
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedDefaultColumnsObject))
        End If
    End Sub

    ''' <summary>
    ''' Builds summary controls from the children of summarycontrols, using the categories and
    ''' fields. A control joins the list only if its constructor succeeds. Id and Order must each be
    ''' unique, and at most 10 controls may be built, so 11 fail. The stored list is sorted by
    ''' Order.
    ''' </summary>
    Private Sub CreateObjSummaryControls(ByVal validationResult As ValidationResult)
        Dim selectNode As XmlNode = Me.XmlDoc.SelectSingleNode("/manifest/entities/entity/summarycontrols")
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/entity/summarycontrols/*")
        Dim tempSummaryControls As List(Of ISummaryControl) = New List(Of ISummaryControl)
        Dim tempSummaryControl As SummaryControl = Nothing
        Dim tempOrdersFound As New List(Of Integer)
        Dim tempIdsFound As New List(Of Integer)

        For Each selectNodeControls As XmlNode In selectNodes
            tempSummaryControl = Nothing
            Try
                tempSummaryControl = New SummaryControl(selectNodeControls, Me.ManifestObjCategories, Me.ManifestObjFields)
                tempSummaryControls.Add(tempSummaryControl)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateSummaryDefinitionObjectFromManifestFile,
                           ex))
            End Try
            If tempSummaryControl IsNot Nothing Then
                tempSummaryControl.Validate(validationResult)
                If Not tempIdsFound.Contains(tempSummaryControl.Id) Then
                    tempIdsFound.Add(tempSummaryControl.Id)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoSummarytabcontrolsWithSameIDDetected0IDMustBeUnique,
                                                                             tempSummaryControl.Id)))
                End If
                If Not tempOrdersFound.Contains(tempSummaryControl.Order) Then
                    tempOrdersFound.Add(tempSummaryControl.Order)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoSummarytabcontrolsWithSameORDERDetected0ORDERMustBeUnique,
                                                                             tempSummaryControl.Order)))
                End If
            End If
        Next

        ' The limit counts only controls whose construction succeeded.
        Dim maximumNumberOfControls As Integer = 10
        If tempSummaryControls.Count > maximumNumberOfControls Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.SummaryDefinitionCannotContainMoreThan0SummaryControls,
                                                                             maximumNumberOfControls)))
        End If

        Me.ManifestObjSummaryDefinition = tempSummaryControls.OrderBy(Function(x) x.Order).ToList
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedSummaryDefinitionObject))
        End If
    End Sub

    ''' <summary>
    ''' Starts a new list on every run, so a rerun after migration never keeps actions from the
    ''' previous pass. Each action is built against the field definitions, validated, and checked
    ''' for a unique Id and Order. The list is then replaced by a copy sorted by Order, which the
    ''' toolbar step receives next.
    ''' </summary>
    Private Sub CreateObjEntityActions(ByVal validationResult As ValidationResult)
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/entity/entityactions/*")
        Me.ManifestObjEntityActions = New List(Of IEntityActionDefinition)
        Dim tempOrdersFound As New List(Of Integer)
        Dim tempIdsFound As New List(Of Integer)
        Dim tempField As EntityActionDefinition = Nothing
        For Each selectNode As XmlNode In selectNodes
            tempField = Nothing
            Try
                tempField = New EntityActionDefinition(selectNode, Me.ManifestObjFields.Values)
                Me.ManifestObjEntityActions.Add(tempField)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateEntityActionObjectFromManifestFile,
                           ex))
            End Try
            If tempField IsNot Nothing Then
                tempField.Validate(validationResult)
                If Not tempIdsFound.Contains(tempField.Id) Then
                    tempIdsFound.Add(tempField.Id)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoEntityActionsWithSameIDDetected0IDMustBeUnique,
                                                                             tempField.Id)))
                End If
                If Not tempOrdersFound.Contains(tempField.Order) Then
                    tempOrdersFound.Add(tempField.Order)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoEntityActionsWithSameORDERDetected0ORDERMustBeUnique,
                                                                             tempField.Order)))
                End If
            End If
        Next
        Me.ManifestObjEntityActions = Me.ManifestObjEntityActions.OrderBy(Function(x) x.Order).ToList

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedEntityActionObject))
        End If
    End Sub

    ''' <summary>
    ''' Builds toolbar items from mainformtoolbaritems, which sits under the manifest root rather
    ''' than under entity. It passes the sorted entity actions, so this step must follow
    ''' CreateObjEntityActions. Id and Order must be unique, and the stored list is sorted by Order.
    ''' </summary>
    Private Sub CreateObjToolbarItems(ByVal validationResult As ValidationResult)
        Dim selectNode As XmlNode = Me.XmlDoc.SelectSingleNode("/manifest/mainformtoolbaritems")
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/mainformtoolbaritems/*")
        Dim tempToolbarItemDefs As List(Of IToolbarControlDefinition) = New List(Of IToolbarControlDefinition)
        Dim tempToolbarItemDef As IToolbarControlDefinition = Nothing
        Dim tempOrdersFound As New List(Of Integer)
        Dim tempIdsFound As New List(Of Integer)

        For Each selectNodeControls As XmlNode In selectNodes
            tempToolbarItemDef = Nothing
            Try
                tempToolbarItemDef = New ToolbarControlDefinition(selectNodeControls, Me.ManifestObjEntityActions)
                tempToolbarItemDefs.Add(tempToolbarItemDef)
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                           LangResource.UnableToCreateToolbarItemDefinitionObjectFromManifestFile,
                           ex))
            End Try
            If tempToolbarItemDef IsNot Nothing Then
                tempToolbarItemDef.Validate(validationResult)
                If Not tempIdsFound.Contains(tempToolbarItemDef.Id) Then
                    tempIdsFound.Add(tempToolbarItemDef.Id)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoToolbarItemsWithSameIDDetected0IDMustBeUnique,
                                                                             tempToolbarItemDef.Id)))
                End If
                If Not tempOrdersFound.Contains(tempToolbarItemDef.Order) Then
                    tempOrdersFound.Add(tempToolbarItemDef.Order)
                Else
                    validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                               String.Format(LangResource.TwoToolbarItemsWithSameORDERDetected0ORDERMustBeUnique,
                                                                             tempToolbarItemDef.Order)))
                End If
            End If
        Next

        Dim orderedControls As List(Of IToolbarControlDefinition) = tempToolbarItemDefs.OrderBy(Function(x) x.Order).ToList

        Me.ManifestObjToolbarItems = orderedControls
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                      LangResource.SuccesfullyCreatedToolbarItemsDefinitionObject))
        End If
    End Sub

    ''' <summary>
    ''' Takes the first element under entities, which CreateObjFields already required to be the
    ''' only one. It combines that element with the fields, categories, default columns, actions and
    ''' summary controls built by earlier steps, and the definition then validates itself.
    ''' </summary>
    Private Sub CreateObjEntityDefinition(ByVal validationResult As ValidationResult)
        Dim selectNodes As XmlNodeList = Me.XmlDoc.SelectNodes("/manifest/entities/*")
        Dim tempEntityDefinition As EntityDefinition = Nothing
        Try
            tempEntityDefinition = New EntityDefinition(selectNodes(0),
                                            Me.ManifestObjFields.Values.ToList,
                                            Me.ManifestObjCategories.Values.ToList,
                                            Me.ManifestObjDefaultColumns,
                                            Me.ManifestObjEntityActions,
                                            Me.ManifestObjSummaryDefinition)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                           LangResource.UnableToCreateEntityDefinitionObjectFromManifestFile,
                                           ex))
        End Try

        If tempEntityDefinition IsNot Nothing Then
            tempEntityDefinition.Validate(validationResult)
        End If

        Me.ManifestObjEntityDefinition = tempEntityDefinition
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                                            LangResource.SuccesfullyCreatedAndValidatedEntityDefinitionObject))
        End If
    End Sub

    ''' <summary>
    ''' Assembles the final EntityManifest from Id, scheme version, raw XML, connection,
    ''' information, entity definition, enum lists and toolbar items, then lets it validate itself.
    ''' Manifest is set even when construction failed, in which case it is Nothing.
    ''' </summary>
    Private Sub CreateManifest(ByVal validationResult As ValidationResult)
        Dim manifest As EntityManifest = Nothing
        Try
            manifest = New EntityManifest(Me.Id,
                                          Me.SchemeVersion,
                                          Me.ManifestObjRawContents,
                                          Me.ManifestObjDataAccess,
                                          Me.ManifestObjInfo,
                                          Me.ManifestObjEntityDefinition,
                                          Me.ManifestObjEnumFieldLists.Values,
                                          Me.ManifestObjToolbarItems)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                      LangResource.UnableToCreateManifestObjectFromManifestFile,
                                      ex))
        End Try
        If manifest IsNot Nothing Then
            manifest.Validate(validationResult)
        End If

        Me._Manifest = manifest
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                              LangResource.SuccesfullyCreatedManifestObject))
        End If
    End Sub

    ''' <summary>
    ''' Creates one entity from the finished manifest and disposes it at once, as a check that the
    ''' manifest can produce an entity. Any exception, including a cast failure when the entity is
    ''' not an EntityBase, becomes a failed rule.
    ''' </summary>
    Private Sub CreateEntity(ByVal validationResult As ValidationResult)
        Try

            Dim testEntity As EntityBase = DirectCast(Me.Manifest.GetNewEntity, EntityBase)
            testEntity.Dispose()

        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                      LangResource.UnableToCreateEntityObjectFromManifestFile,
                                      ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                      LangResource.SuccesfullyCreatedEntityObject))
        End If
    End Sub
    ''' <summary>
    ''' Hands the finished manifest to the database validator from Factory, which records its own
    ''' rules on the result; this step adds no rule of its own.
    ''' </summary>
    Private Sub ValidateDatabase(ByVal validationResult As ValidationResult)
        Dim validator As IDatabaseValidation = Factory.GetDatabaseValidationInstance(Me.Manifest)
        validator.Validate(validationResult)
    End Sub

    ''' <summary>
    ''' Holding Ctrl at the moment this step runs asks whether to skip loading; answering Yes
    ''' records a warning and skips the load. The settings singleton is reset in both cases, so a
    ''' skip leaves a freshly reset instance. Otherwise the repository from Factory loads the
    ''' database settings into KeyValueSettings.Instance, and any exception becomes a failed rule.
    ''' </summary>
    Private Sub LoadKeyValueSettings(ByVal validationResult As ValidationResult)
        Dim skip As Boolean = False
        If My.Computer.Keyboard.CtrlKeyDown Then
            If MessageBox.Show(LangResource.DoYouWantToSkipLoadingKeyValueSettingsFromDatabaseAllYourCurrentSettingsWillBeLostThisActionCannotBeUndone,
                               LangResource.Question,
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question) = DialogResult.Yes Then
                skip = True
                validationResult.Rules.Add(New ValidationRuleWarning(LangResource.General,
                                                                    LangResource.SkippedLoadingKeyValueSettingsFromDatabase))
            End If
        End If

        KeyValueSettings.ResetInstance()

        If Not skip Then
            Try
                Dim keyValueRepo As IKeyValueSettingRepository = Factory.GetKeyValueSettingRepositoryInstance(Me.Manifest,
                                                                                                      KeyValueSettings.Instance)
                keyValueRepo.Load()
            Catch ex As Exception
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                            LangResource.UnableToLoadKeyValueSettingsFromDatabase,
                                            ex))
            End Try
        End If

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                        LangResource.SuccesfullyLoadedKeyValueSettingsFromDatabase))
        End If
    End Sub

    ''' <summary>
    ''' When the information object allows database overwrite, its Name, Description and
    ''' Administrator are replaced by the values in the loaded key-value settings; otherwise the
    ''' manifest's own values stay. The information object is validated either way. This step reads
    ''' KeyValueSettings.Instance, so it depends on LoadKeyValueSettings running first.
    ''' </summary>
    Private Sub TryApplyDatabaseManifestInfo(ByVal validationResult As ValidationResult)
        If Me.ManifestObjInfo.AllowDatabaseOverwrite Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                                        LangResource.ManifestAllowsOverwritingOfInformationObjectDataByDatabase))

            Dim dbInfo As ManifestInfoKeyValueContainer =
                KeyValueSettings.Instance.ManifestInfo

            Me.ManifestObjInfo.Name = dbInfo.Name
            Me.ManifestObjInfo.Description = dbInfo.Description
            Me.ManifestObjInfo.Administrator = dbInfo.Administrator
        Else
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                            LangResource.ManifestDoesNotAllowOverwritingOfInformationObjectDataByDatabase))
        End If

        ' Runs after any overwrite, so values taken from the database are checked by the same
        ' rules as values from the manifest.
        Me.ManifestObjInfo.Validate(validationResult)
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General,
                            LangResource.SuccesfullyValidatedInformationObject))
        Else
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                            LangResource.FailedValidationOfInformationObject))
        End If
    End Sub

    Private Function GetAttributeValue(
                                       ByVal node As XmlNode,
                                       ByVal attName As String) As String

        Return node.Attributes.GetNamedItem(attName.ToLowerInvariant).Value
    End Function

    ''' <summary>
    ''' Picks the field definition class from the element name, compared case-insensitively by
    ''' lowercasing both sides, so StringFieldDefinition and stringfielddefinition both build a
    ''' string field. Enum fields also receive the enum lists, age and anniversary fields the fields
    ''' built so far, and concat fields those fields plus the concat nodes. An unknown name throws
    ''' SelectCaseNotImplementedException, which CreateObjFields turns into a failed rule.
    ''' </summary>
    Public Function ParseXmlField(ByVal n As XmlNode,
                ByVal cats As Dictionary(Of Integer, IFieldCategoryDefinition),
                ByVal enumFieldLists As Dictionary(Of Integer, EnumFieldList),
                ByVal fields As Dictionary(Of String, IBaseFieldDefinition),
                ByVal concatNodes As XmlNodeList) As IBaseFieldDefinition
        Dim tempField As BaseFieldDefinition = Nothing
        Dim field As String = n.Name.ToLowerInvariant
        Select Case field
            Case "IdFieldDefinition".ToLowerInvariant
                tempField = New IdFieldDefinition(n, cats)
            Case "ModifiedFieldDefinition".ToLowerInvariant
                tempField = New ModifiedFieldDefinition(n, cats)
            Case "StringFieldDefinition".ToLowerInvariant
                tempField = New StringFieldDefinition(n, cats)
            Case "IntegerFieldDefinition".ToLowerInvariant
                tempField = New IntegerFieldDefinition(n, cats)
            Case "DoubleFieldDefinition".ToLowerInvariant
                tempField = New DoubleFieldDefinition(n, cats)
            Case "DateFieldDefinition".ToLowerInvariant
                tempField = New DateFieldDefinition(n, cats)
            Case "TimeFieldDefinition".ToLowerInvariant
                tempField = New TimeFieldDefinition(n, cats)
            Case "ColorFieldDefinition".ToLowerInvariant
                tempField = New ColorFieldDefinition(n, cats)
            Case "BooleanFieldDefinition".ToLowerInvariant
                tempField = New BooleanFieldDefinition(n, cats)
            Case "PictureFieldDefinition".ToLowerInvariant
                tempField = New PictureFieldDefinition(n, cats)
            Case "EnumFieldDefinition".ToLowerInvariant
                tempField = New EnumFieldDefinition(n, cats, enumFieldLists)
            Case "TextFieldDefinition".ToLowerInvariant
                tempField = New TextFieldDefinition(n, cats)
            Case "AgeFieldDefinition".ToLowerInvariant
                tempField = New AgeFieldDefinition(n, cats, fields)
            Case "ConcatFieldDefinition".ToLowerInvariant
                tempField = New ConcatFieldDefinition(n, cats, fields, concatNodes)
            Case "AnniversaryFieldDefinition".ToLowerInvariant
                tempField = New AnniversaryFieldDefinition(n, cats, fields)


            Case Else
                Throw New SelectCaseNotImplementedException("Not supported: " & field)
        End Select

        Return tempField
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases only the manifest, result and document references; the connection stays with
        ' the caller. A second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                Me._Manifest = Nothing
                Me._Result = Nothing
                Me._XmlDoc = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Me.Dispose(True)
    End Sub
#End Region

End Class
