Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Loader.Entity
Imports LanviRio.Loader.EntityForm
Imports LanviRio.Loader.EntityForm.EntityForm
Imports LanviRio.UI.Templates
Imports System.Reflection.Emit
Imports LanviRio.Loader.Manifest.My.Resources

''' <summary>
''' Holds a loaded manifest (its info, entity definition, enum lists and toolbar items) together
''' with the runtime types built from it. The first GetNewEntity call builds the record type and its
''' creator. The first GetNewEntityForm call builds the form type and its creator. Both are kept in
''' fields and reused for every later call. The form overloads pass the form creator the cached
''' EntityType, which only GetNewEntity sets, so GetNewEntity has to run once before a form is
''' built. Validate never throws: it adds failures to a ValidationResult, checking the Id and then
''' fixed limits on fields, enum fields, categories and fields per category.
''' </summary>
Public Class EntityManifest
    Inherits EntityManifestBase
    Implements IManifest

    Private Const CONST_MAX_FIELDS As Integer = 300
    Private Const CONST_MAX_ENUM_FIELDS As Integer = 50
    Private Const CONST_MAX_CATS As Integer = 100
    ''' <summary>
    ''' Same value as CONST_MAX_CATS, so one category may hold at most 100 fields while the whole
    ''' record may hold 300.
    ''' </summary>
    Private Const CONST_MAX_FIELDS_PER_CATS As Integer = CONST_MAX_CATS

    Private _Info As IManifestInfo
    Private _EnumLists As IEnumerable(Of EnumFieldList)
    Private _EntityDefinition As EntityDefinition
    Private _MainFormToolbarItems As IEnumerable(Of IToolbarControlDefinition)

    Private _EntityType As Type
    Private _EntityFormType As Type
    Private _EntityCreator As IEntityCreator
    Private _EntityFormCreator As IEntityFormCreator

    ''' <summary>
    ''' Created empty with the manifest and handed out by reference through DynamicObjectCache;
    ''' nothing in this class adds to it.
    ''' </summary>
    Private _DynamicObjectCache As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
    Private _moduleBuilder As ModuleBuilder

    Public Sub New(id As Guid, schemeVersionManifest As Integer, manifestRawContents As String, connectionInfo As IDatabaseConnection, manifestInfo As ManifestInfo, entityDefinition As EntityDefinition, enumLists As IEnumerable(Of EnumFieldList), toolbarItmes As IEnumerable(Of IToolbarControlDefinition))
        MyBase.New(id, schemeVersionManifest, manifestRawContents, connectionInfo)
        _Info = manifestInfo
        _EntityDefinition = entityDefinition
        _EnumLists = enumLists
        _MainFormToolbarItems = toolbarItmes
    End Sub

    Public ReadOnly Property Info As IManifestInfo Implements IManifest.Info
        Get
            Return _Info
        End Get
    End Property

    Public ReadOnly Property EnumLists As IEnumerable(Of EnumFieldList) Implements IManifest.EnumLists
        Get
            Return _EnumLists
        End Get
    End Property

    Public ReadOnly Property EntityDefinition As EntityDefinition Implements IManifest.EntityDefinition
        Get
            Return _EntityDefinition
        End Get
    End Property

    Public ReadOnly Property MainFormToolbarItems As IEnumerable(Of IToolbarControlDefinition) Implements IManifest.MainFormToolbarItems
        Get
            Return _MainFormToolbarItems
        End Get
    End Property

    Public ReadOnly Property EntityType As Type Implements IManifest.EntityType
        Get
            Return _EntityType
        End Get
    End Property

    Public ReadOnly Property EntityFormType As Type Implements IManifest.EntityFormType
        Get
            Return _EntityFormType
        End Get
    End Property

    Public ReadOnly Property EntityCreator As IEntityCreator
        Get
            Return _EntityCreator
        End Get
    End Property

    Public ReadOnly Property EntityFormCreator As IEntityFormCreator
        Get
            Return _EntityFormCreator
        End Get
    End Property

    Public ReadOnly Property DynamicObjectCache As Dictionary(Of String, Object) Implements IManifest.DynamicObjectCache
        Get
            Return _DynamicObjectCache
        End Get
    End Property

    Public ReadOnly Property ModuleBuilder As ModuleBuilder Implements IManifest.ModuleBuilder
        Get
            ' Built on the first read and kept, so every later read returns the same ModuleBuilder
            ' instance.
            If _moduleBuilder Is Nothing Then
                _moduleBuilder = New ModuleBuilderHelper().GetModuleBuilder
            End If
            Return _moduleBuilder
        End Get
    End Property

    Public ReadOnly Property MaximumEntitiesView As Integer Implements IManifest.MaximumEntitiesView
        Get
            ' Fixed values, the same for every manifest and not taken from the manifest contents.
            Return 10000
        End Get
    End Property

    Public ReadOnly Property MaximumEntitiesNonView As Integer Implements IManifest.MaximumEntitiesNonView
        Get
            Return 50000
        End Get
    End Property

    Public Function GetNewEntity() As DynamicEntityBase Implements IManifest.GetNewEntity

        ' The record type and its creator are built only once; after that, each call just asks the
        ' cached creator for a new instance.
        If _EntityType Is Nothing Then
            Dim loader As New EntityLoader(Me)
            _EntityType = loader.GetEntityType()

            Dim creatorLoader As New EntityCreatorLoader(Me, _EntityType)
            Dim creatorEntity As Type = creatorLoader.GetEntityCreatorType()
            ' The creator type is built at runtime, and Activator.CreateInstance needs it to have
            ' a public parameterless constructor.
            _EntityCreator = CType(Activator.CreateInstance(creatorEntity), IEntityCreator)
        End If

        Return _EntityCreator.GetNew()
    End Function

    Public Function GetNewEntityForm(mainForm As Form) As FrmEntityBase

        ' Building a fresh record first also ensures EntityType is set before the form creator
        ' receives it.
        Return GetNewEntityForm(mainForm, GetNewEntity)
    End Function

    Public Function GetNewEntityForm(mainForm As Form, ent As DynamicEntityBase) As FrmEntityBase
        ' The form type is built from the first record passed in and then reused for every later
        ' record, whatever record is supplied.
        If _EntityFormType Is Nothing Then

            Dim loader As New EntityFormLoader(ent, Me)
            _EntityFormType = loader.GetFormType()

            Dim creatorLoader As New EntityFormCreatorLoader(Me, _EntityFormType)
            Dim creatorEntity As Type = creatorLoader.GetEntityCreatorType()
            _EntityFormCreator = CType(Activator.CreateInstance(creatorEntity), IEntityFormCreator)

        End If

        ' EntityType is set only by GetNewEntity, so if GetNewEntity has never been called on this
        ' manifest, Nothing is passed to the creator here.
        Return _EntityFormCreator.GetNew(Me, EntityType, ent, mainForm)
    End Function

    Public Overloads Sub Validate(validationresult As ValidationResult) Implements IManifest.Validate
        ' The instance form delegates to the shared overload so the same checks can run against
        ' any IManifest.
        Validate(Me, validationresult)
    End Sub

    Public Overloads Shared Sub Validate(obj As IManifest, validationresult As ValidationResult)
        ' Failures are appended to validationresult.Rules and nothing is thrown; the caller
        ' decides what to do with the collected result.
        If obj.Id = Nothing Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIDIsNotSet))
        ElseIf obj.Id = Guid.Empty Then
            validationresult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.PropertyIDIsEmpty))
        End If

        ' Limits are checked even when the Id check failed, so one call reports every problem at
        ' once.
        ValidateLimits(obj, validationresult)

    End Sub

    ''' <summary>
    ''' Each limit uses a strict greater-than test, so exactly 300 fields, 50 enum fields or 100
    ''' categories still pass. For example, 301 fields adds one failure formatted with 301 and 300.
    ''' </summary>
    Private Shared Sub ValidateLimits(obj As IManifest, validationResult As ValidationResult)

        Dim amountFields As Integer = obj.EntityDefinition.Fields.Count
        If amountFields > CONST_MAX_FIELDS Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                    String.Format(LangResource.TotalAmountOfEntityFields0ExceedsLimit1, amountFields, CONST_MAX_FIELDS)))
        End If

        'Enum fields
        amountFields = obj.EntityDefinition.Fields.Where(Function(x) TypeOf x Is IEnumFieldDefinition).Count
        If amountFields > CONST_MAX_ENUM_FIELDS Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                    String.Format(LangResource.TotalAmountOfEntityFieldsOfTypeEnumFieldDefinition0ExceedsLimit1, amountFields, CONST_MAX_ENUM_FIELDS)))
        End If

        'Category
        amountFields = obj.EntityDefinition.Categories.Count
        If amountFields > CONST_MAX_CATS Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                    String.Format(LangResource.TotalAmountOfEntityFieldCategories0ExceedsLimit1, amountFields, CONST_MAX_CATS)))
        End If

        'Fields per Category
        Dim toolBarItems As IEnumerable(Of IGrouping(Of IFieldCategoryDefinition, IBaseFieldDefinition)) = obj.EntityDefinition.Fields.GroupBy(Function(x) x.Category)
        ' Fields are grouped by their Category object. A category holding 120 fields adds a
        ' failure formatted with 120, the limit 100 and that category's Name, and every over-full
        ' category adds its own failure.
        For Each itmGroup In toolBarItems
            amountFields = itmGroup.Count
            If amountFields > CONST_MAX_FIELDS_PER_CATS Then
                validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General,
                                                                        String.Format(LangResource.TotalAmountOfFields0InCategory2ExceedsLimit1, amountFields, CONST_MAX_FIELDS_PER_CATS, itmGroup.Key.Name)))
            End If
        Next

    End Sub
End Class
