Imports System.Reflection.Emit
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports LanviRio.UI.Templates

''' <summary>
''' A manifest made in memory from one entity's XML (its category, an optional enum list, the field
''' elements, optional default columns and summary controls), for the tests that need the domain's
''' entity definition without a manifest file. The definitions are the domain's own, made from the
''' XML; the entity type and its creator are emitted by LanviRio.Loader.Entity's loaders as EntityManifest does.
''' </summary>
Public Class TestManifest
    Implements IManifest

    ''' <summary>
    ''' Made once in the constructor from the emitted creator type; GetNewEntity hands every request
    ''' to it.
    ''' </summary>
    Private ReadOnly _EntityCreator As IEntityCreator

    ''' <summary>
    ''' The steps run in a fixed order: category, enum list, fields, default columns and summaries
    ''' first, then the entity definition, and only then the loaders that are handed this instance,
    ''' so the definition and lists are already assigned when they get Me.
    ''' </summary>
    Public Sub New(xml As String, Optional connection As IDatabaseConnection = Nothing)
        _DatabaseConnection = connection
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Dim root As XmlNode = doc.DocumentElement
        ' Only the first category element is read, so every field definition is given a dictionary
        ' holding that one category under its Id.
        Dim category As New FieldCategoryDefinition(root.SelectSingleNode("category"))
        Dim cats As New Dictionary(Of Integer, IFieldCategoryDefinition) From {{category.Id, category}}
        Dim lists As New Dictionary(Of Integer, EnumFieldList)
        ' As with the category, only the first list element counts; without one, enum fields get
        ' an empty list dictionary.
        Dim listNode As XmlNode = root.SelectSingleNode("list")
        If listNode IsNot Nothing Then
            Dim list As New EnumFieldList(listNode, (From n As XmlNode In listNode.SelectNodes("item") Select New EnumFieldItem(n)).ToList())
            lists.Add(list.Id, list)
        End If
        Dim fields As New Dictionary(Of String, IBaseFieldDefinition)
        ' Fields are read in document order. The concat, age and anniversary definitions are given
        ' this same dictionary object while it is still being filled.
        For Each n As XmlNode In root.SelectSingleNode("fields").ChildNodes
            Dim f As IBaseFieldDefinition
            Select Case n.Name
                Case "idfielddefinition" : f = New IdFieldDefinition(n, cats)
                Case "modifiedfielddefinition" : f = New ModifiedFieldDefinition(n, cats)
                Case "stringfielddefinition" : f = New StringFieldDefinition(n, cats)
                Case "textfielddefinition" : f = New TextFieldDefinition(n, cats)
                Case "integerfielddefinition" : f = New IntegerFieldDefinition(n, cats)
                Case "doublefielddefinition" : f = New DoubleFieldDefinition(n, cats)
                Case "datefielddefinition" : f = New DateFieldDefinition(n, cats)
                Case "timefielddefinition" : f = New TimeFieldDefinition(n, cats)
                Case "colorfielddefinition" : f = New ColorFieldDefinition(n, cats)
                Case "booleanfielddefinition" : f = New BooleanFieldDefinition(n, cats)
                Case "picturefielddefinition" : f = New PictureFieldDefinition(n, cats)
                Case "enumfielddefinition" : f = New EnumFieldDefinition(n, cats, lists)
                ' All concatfieldstring elements directly under the root are passed, not only
                ' those belonging to this field.
                Case "concatfielddefinition" : f = New ConcatFieldDefinition(n, cats, fields, root.SelectNodes("concatfieldstring"))
                Case "agefielddefinition" : f = New AgeFieldDefinition(n, cats, fields)
                ' Any element name not listed above, whatever it is, becomes an anniversary field.
                Case Else : f = New AnniversaryFieldDefinition(n, cats, fields)
            End Select
            ' Dictionary.Add throws ArgumentException when two fields share a name.
            fields.Add(f.Name, f)
        Next
        Dim columnsNode As XmlNode = root.SelectSingleNode("defaultcolumns")
        ' Without a defaultcolumns element the definition gets Nothing for its default columns.
        Dim defaultColumns = If(columnsNode Is Nothing, Nothing, New EntityListColumnCollectionStatic(columnsNode, columnsNode.SelectNodes("column"), fields.Values))
        Dim summaries As New List(Of ISummaryControl)
        ' Zero or more summarycontrol elements directly under the root; none gives an empty list.
        For Each n As XmlNode In root.SelectNodes("summarycontrol")
            summaries.Add(New SummaryControl(n, cats, fields))
        Next
        ' The entity gets no actions: the action list is always empty.
        _EntityDefinition = New EntityDefinition.EntityDefinition(root, fields.Values.ToList(), cats.Values.ToList(), defaultColumns,
                                                                 New List(Of EntityAction.IEntityActionDefinition), summaries)
        _EnumLists = lists.Values
        ' The entity type is emitted before the creator, because the creator loader needs it as an
        ' argument.
        _EntityType = New EntityLoader(Me).GetEntityType()
        ' Activator.CreateInstance calls the emitted type's parameterless constructor; the result
        ' is cast to IEntityCreator.
        _EntityCreator = CType(Activator.CreateInstance(New EntityCreatorLoader(Me, _EntityType).GetEntityCreatorType()), IEntityCreator)
    End Sub

    Public Function GetNewEntity() As DynamicEntityBase Implements IManifest.GetNewEntity
        Return _EntityCreator.GetNew()
    End Function

    Public ReadOnly Property EntityDefinition As EntityDefinition.EntityDefinition Implements IManifest.EntityDefinition
    ''' <summary>
    ''' Property initializers run before the constructor body, so this builder is already there when
    ''' the loaders use Me.
    ''' </summary>
    Public ReadOnly Property ModuleBuilder As ModuleBuilder = New ModuleBuilderHelper().GetModuleBuilder() Implements IManifest.ModuleBuilder
    Public ReadOnly Property EnumLists As IEnumerable(Of EnumFieldList) Implements IManifest.EnumLists
    Public ReadOnly Property EntityType As Type Implements IManifest.EntityType
    ''' <summary>
    ''' An empty cache for each instance.
    ''' </summary>
    Public ReadOnly Property DynamicObjectCache As New Dictionary(Of String, Object) Implements IManifest.DynamicObjectCache
    Public ReadOnly Property Info As IManifestInfo = New ManifestInfo() Implements IManifest.Info
    Public ReadOnly Property MaximumEntitiesView As Integer = 10000 Implements IManifest.MaximumEntitiesView
    Public ReadOnly Property MaximumEntitiesNonView As Integer = 50000 Implements IManifest.MaximumEntitiesNonView
    ''' <summary>
    ''' Never assigned, so it stays Nothing.
    ''' </summary>
    Public ReadOnly Property EntityFormType As Type Implements IManifest.EntityFormType
    Public ReadOnly Property MainFormToolbarItems As IEnumerable(Of IToolbarControlDefinition) = New List(Of IToolbarControlDefinition) Implements IManifest.MainFormToolbarItems
    ''' <summary>
    ''' Set only from the constructor argument; Nothing when none is given.
    ''' </summary>
    Public ReadOnly Property DatabaseConnection As IDatabaseConnection Implements IManifestBase.DatabaseConnection
    ' What a manifest read from a database file tells: set by the tests that store one.
    Public Property Id As Guid = Guid.NewGuid() Implements IManifestBase.Id
    ''' <summary>
    ''' Both scheme versions and the raw contents stay at their defaults (0 and Nothing) until a
    ''' test sets them.
    ''' </summary>
    Public Property SchemeVersionRequiredByApp As Integer Implements IManifestBase.SchemeVersionRequiredByApp
    Public Property SchemeVersion As Integer Implements IManifestBase.SchemeVersion
    Public Property ManifestRawContents As String Implements IManifestBase.ManifestRawContents

    ''' <summary>
    ''' Validation covers only the entity definition built in the constructor.
    ''' </summary>
    Public Sub Validate(validationresult As ValidationResult) Implements IManifest.Validate
        EntityDefinition.Validate(validationresult)
    End Sub

End Class

''' <summary>
''' A template as the new-database dialog hands it over: a name and the manifest text it creates.
''' </summary>
Public Class TestTemplate
    Implements IManifestTemplate

    ''' <summary>
    ''' Returned as is by GetManifestText; it is never parsed here.
    ''' </summary>
    Private ReadOnly _ManifestText As String

    Public Sub New(name As String, manifestText As String)
        _Name = name
        _ManifestText = manifestText
    End Sub

    Public ReadOnly Property Name As String Implements IManifestTemplate.Name
    Public ReadOnly Property Description As String = "" Implements IManifestTemplate.Description
    ''' <summary>
    ''' Never assigned, so the template has no image.
    ''' </summary>
    Public ReadOnly Property Image As Image Implements IManifestTemplate.Image
    Public ReadOnly Property Category As String = "Tests" Implements IManifestTemplate.Category
    Public ReadOnly Property Order As Integer = 1 Implements IManifestTemplate.Order

    Public Function GetManifestText() As String Implements IManifestTemplate.GetManifestText
        Return _ManifestText
    End Function

    ''' <summary>
    ''' Both creation hooks do nothing, so they add no rules to the validation result.
    ''' </summary>
    Public Sub PreDatabaseCreation(validationResult As ValidationResult) Implements IManifestTemplate.PreDatabaseCreation
    End Sub

    Public Sub PostDatabaseCreation(validationResult As ValidationResult, manifest As IManifest) Implements IManifestTemplate.PostDatabaseCreation
    End Sub

End Class
