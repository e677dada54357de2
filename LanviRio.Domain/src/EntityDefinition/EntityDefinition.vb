Imports System.Collections.ObjectModel
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Attributes
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.ManyToMany
Imports LanviRio.Domain.Summary

Namespace EntityDefinition

    ''' <summary>
    ''' An entity definition read from an XML node together with field, category, action, summary
    ''' and default-column lists parsed beforehand. It exposes them read-only, resolves the
    ''' display-name field by id, and derives the tag-mapping layout and list-view columns from the
    ''' fields.
    ''' </summary>
    Public Class EntityDefinition
        Implements IEntityDefinitionData

        Private _Name As String
        Private _NamePlural As String
        Private _DatabaseTable As String
        Private _Fields As ReadOnlyCollection(Of IBaseFieldDefinition)
        ''' <summary>
        ''' Built once in the constructor from _Fields and keyed by field Id. It is used to resolve
        ''' the display-name field.
        ''' </summary>
        Private _FieldIdDict As ReadOnlyDictionary(Of Integer, IBaseFieldDefinition)
        Private _Categories As ReadOnlyCollection(Of IFieldCategoryDefinition)
        Private _Actions As ReadOnlyCollection(Of IEntityActionDefinition)

        Private _DefaultColumnsEntityTable As IEntityListColumnCollectionStaticData
        Private _SummaryControls As ReadOnlyCollection(Of ISummaryControl)

        Private _DisplayNameFieldId As Integer
        ''' <summary>
        ''' Stays Nothing when DisplayNameFieldId matches no field. Validate reports that case
        ''' rather than the constructor throwing.
        ''' </summary>
        Private _DisplayNameField As IBaseFieldDefinition


        ''' <summary>
        ''' AsReadOnly wraps the caller's lists without copying them, so later changes to those
        ''' lists show through these collections.
        ''' </summary>
        Public Sub New(n As XmlNode, fields As List(Of IBaseFieldDefinition), categories As List(Of IFieldCategoryDefinition), entityListviewDefaultColumns As EntityListColumnCollectionStatic, entityActionsList As List(Of IEntityActionDefinition), summaryDefinition As List(Of ISummaryControl))
            Me._Name = XmlHelper.GetAttributeValue(n, "Name")
            Me._NamePlural = XmlHelper.GetAttributeValue(n, "NamePlural")
            Me._DatabaseTable = XmlHelper.GetAttributeValue(n, "DatabaseTable")
            Me._Fields = fields.AsReadOnly
            Me._Categories = categories.AsReadOnly
            Me._DefaultColumnsEntityTable = entityListviewDefaultColumns
            ' CInt throws if the DisplayNameFieldId attribute value is not numeric, which aborts
            ' construction.
            Me._DisplayNameFieldId = CInt(XmlHelper.GetAttributeValue(n, "DisplayNameFieldId"))
            Me._Actions = entityActionsList.AsReadOnly
            Me._SummaryControls = summaryDefinition.AsReadOnly

            Dim fieldsDict As New Dictionary(Of Integer, IBaseFieldDefinition)
            For Each field As IBaseFieldDefinition In Me._Fields
                ' Add throws ArgumentException on a repeated field Id, so field ids must be unique
                ' within one entity.
                fieldsDict.Add(field.Id, field)
            Next
            Me._FieldIdDict = New ReadOnlyDictionary(Of Integer, IBaseFieldDefinition)(fieldsDict)

            ' This must run after _FieldIdDict is assigned, because SetDisplayNameField reads it
            ' through FieldIdDict.
            SetDisplayNameField(Me._DisplayNameFieldId)
        End Sub


        Public ReadOnly Property Name As String Implements IEntityDefinitionData.Name
            Get
                Return Me._Name
            End Get
        End Property
        Public ReadOnly Property NamePlural As String Implements IEntityDefinitionData.NamePlural
            Get
                Return Me._NamePlural
            End Get
        End Property
        Public ReadOnly Property DatabaseTable As String Implements IEntityDefinitionData.DatabaseTable
            Get
                Return Me._DatabaseTable
            End Get
        End Property
        ''' <summary>
        ''' Rebuilt on each read. The map table is the entity table plus "_tag_map": an entity table
        ''' "tbl_persons" gives "tbl_persons_tag_map", whose EntityId points at the entity's id
        ''' column and whose TagId points at tbl_tags.id.
        ''' </summary>
        Public ReadOnly Property DatabaseTableTagMapping As ManyToManyDefinitionInfo
            Get
                Dim databaseTagMap As String = String.Format("{0}_tag_map", Me.DatabaseTable)
                Dim databaseTableEntityIdKey As String = "EntityId"
                Dim databaseTableTagIdKey As String = "TagId"
                Dim databaseTableEntity As String = Me.DatabaseTable
                Dim databaseTableTag As String = "tbl_tags"
                ' Single throws InvalidOperationException unless exactly one field is an
                ' IdFieldDefinition. Having exactly one id field is also the rule that Validate
                ' reports.
                Dim databaseTableEntityPrimaryIdField As String = Me.Fields.Single(Function(x) (TypeOf x Is IdFieldDefinition)).DatabaseColumn
                Dim databaseTableTagPrimaryIdField As String = "id"
                Return New ManyToManyDefinitionInfo(databaseTagMap, databaseTableEntityIdKey, databaseTableTagIdKey, databaseTableEntity, databaseTableTag, databaseTableEntityPrimaryIdField, databaseTableTagPrimaryIdField)
            End Get
        End Property
        Public ReadOnly Property Fields As ReadOnlyCollection(Of IBaseFieldDefinition) Implements IEntityDefinitionData.Fields
            Get
                Return Me._Fields
            End Get
        End Property
        Public ReadOnly Property FieldIdDict As ReadOnlyDictionary(Of Integer, IBaseFieldDefinition)
            Get
                Return Me._FieldIdDict
            End Get
        End Property
        Public ReadOnly Property Categories As ReadOnlyCollection(Of IFieldCategoryDefinition) Implements IEntityDefinitionData.Categories
            Get
                Return Me._Categories
            End Get
        End Property
        Public ReadOnly Property Actions As ReadOnlyCollection(Of IEntityActionDefinition) Implements IEntityDefinitionData.Actions
            Get
                Return Me._Actions
            End Get
        End Property
        Public ReadOnly Property DefaultColumnsEntityTable As IEntityListColumnCollectionStaticData Implements IEntityDefinitionData.DefaultColumnsEntityTable
            Get
                Return Me._DefaultColumnsEntityTable
            End Get
        End Property
        Public ReadOnly Property SummaryControls As ReadOnlyCollection(Of ISummaryControl) Implements IEntityDefinitionData.SummaryControls
            Get
                Return Me._SummaryControls
            End Get
        End Property

        ''' <summary>
        ''' Declared Private, so the raw id can only be read through the IEntityDefinitionData
        ''' interface.
        ''' </summary>
        Private ReadOnly Property DisplayNameFieldId As Integer Implements IEntityDefinitionData.DisplayNameFieldId
            Get
                Return Me._DisplayNameFieldId
            End Get
        End Property
        Public ReadOnly Property DisplayNameField As IBaseFieldDefinition Implements IEntityDefinitionData.DisplayNameField
            Get
                Return Me._DisplayNameField
            End Get
        End Property


        ''' <summary>
        ''' Forwards to the shared overload so that an instance and any other IEntityDefinitionData
        ''' are checked by the same rules.
        ''' </summary>
        Public Sub Validate(validationresult As ValidationResult) Implements IEntityDefinitionData.Validate
            Validate(DirectCast(Me, IEntityDefinitionData), validationresult)
        End Sub
        ''' <summary>
        ''' Appends a ValidationRuleFailed for each broken rule instead of throwing. The checks are
        ''' independent, so one definition can add several failures in a single call.
        ''' </summary>
        Public Shared Sub Validate(ByVal obj As IEntityDefinitionData, validationresult As ValidationResult)
            ' empty
            If String.IsNullOrWhiteSpace(obj.Name) Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyNameIsEmpty, FormatObjectMessage(obj)))
            End If

            ' empty
            If String.IsNullOrWhiteSpace(obj.NamePlural) Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyNamePluralIsEmpty, FormatObjectMessage(obj)))
            End If

            ' empty
            If String.IsNullOrWhiteSpace(obj.DatabaseTable) Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyDatabaseTableIsEmpty, FormatObjectMessage(obj)))
            Else
                ' contains invalid characters
                If Not StringHelper.IsValidDatabaseName(obj.DatabaseTable) Then
                    validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyDatabaseTableContainsInvalidCharacterS, FormatObjectMessage(obj)))
                End If
            End If

            ' field count = 0
            If obj.Fields.Count = 0 Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyFieldsMustContainAtLeast1Field, FormatObjectMessage(obj)))
            End If

            ' category count = 0
            If obj.Categories.Count = 0 Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyCategoriesMustContainAtLeast1Category, FormatObjectMessage(obj)))
            End If

            ' displayNameField is nothing
            If obj.DisplayNameField Is Nothing Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyDisplayNameFieldIsNotSet, FormatObjectMessage(obj)))
            End If

            ' field count (id) != 1
            If obj.Fields.Where(Function(x) GetType(IIdFieldDefinition).IsAssignableFrom(x.GetType)).Count <> 1 Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyFieldsMustContain1FieldOfTypeIdFieldDefinition, FormatObjectMessage(obj)))
            End If

            ' field count (modified) != 1
            If obj.Fields.Where(Function(x) GetType(IModifiedFieldDefinition).IsAssignableFrom(x.GetType)).Count <> 1 Then
                validationresult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.General, My.Resources.LangResource.PropertyFieldsMustContain1FieldOfTypeModifiedFieldDefinition, FormatObjectMessage(obj)))
            End If
        End Sub
        ''' <summary>
        ''' Every failure receives the same entity-definition resource text as its object message,
        ''' whatever definition is passed.
        ''' </summary>
        Protected Shared Function FormatObjectMessage(obj As IEntityDefinitionData) As String
            Return My.Resources.LangResource.EntityDefinitionFormatObjectMessage
        End Function


        ''' <summary>
        ''' An id with no matching field leaves _DisplayNameField unchanged rather than raising an
        ''' error.
        ''' </summary>
        Private Sub SetDisplayNameField(id As Integer)
            If Me.FieldIdDict.ContainsKey(id) Then
                Me._DisplayNameField = Me.FieldIdDict(id)
            End If
        End Sub

        ''' <summary>
        ''' Get the default dynamic list view column collection.
        ''' </summary>
        Public Function GetNewDefaultEntityColumnCollection() As EntityListColumnCollectionDynamic
            Return GetNewDefaultEntityColumnCollection(Me)
        End Function

        ''' <summary>
        ''' Copies the static default columns into a new dynamic collection. Each copy is a new
        ''' EntityListColumnInfo with the same Id, Field and Width, so edits to the result do not
        ''' touch the static defaults.
        ''' </summary>
        Public Shared Function GetNewDefaultEntityColumnCollection(entityDefinition As IEntityDefinitionData) As EntityListColumnCollectionDynamic
            Dim collDyn As New EntityListColumnCollectionDynamic

            For Each columnSt As EntityListColumnInfo In entityDefinition.DefaultColumnsEntityTable.Columns
                Dim columnDyn As New EntityListColumnInfo(columnSt.Id, columnSt.Field, columnSt.Width)

                collDyn.ColumnsList.Add(columnDyn)
                ' The sort column is matched by reference to the static column and then redirected
                ' to its copy. If the static SortColumn is not among Columns, the dynamic
                ' SortColumn is never set.
                If columnSt Is entityDefinition.DefaultColumnsEntityTable.SortColumn Then
                    collDyn.SortColumn = columnDyn
                End If
            Next

            collDyn.SortOrder = entityDefinition.DefaultColumnsEntityTable.SortOrder
            collDyn.RowHeight = entityDefinition.DefaultColumnsEntityTable.RowHeight
            ' Runs after every property is set, so the returned collection is marked clean with
            ' its defaults in place.
            collDyn.MarkClean()

            Return collDyn
        End Function

        ''' <summary>
        ''' Returns a new list with one column per field, in Fields order, each sized by the field's
        ''' DefaultColumnWidth. Unlike the default collection, it carries no sort column, sort order
        ''' or row height.
        ''' </summary>
        Public Function GetAllAvailableEntityColumns() As IEnumerable(Of EntityListColumnInfo)
            Dim list As New List(Of EntityListColumnInfo)

            For Each field As IBaseFieldDefinition In Me.Fields

                '--- Now for each field add a dynamic column
                Dim columnDyn As New EntityListColumnInfo(field)
                columnDyn.Width = field.DefaultColumnWidth

                list.Add(columnDyn)
            Next

            Return list
        End Function

    End Class


End Namespace
