Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Clipboard

''' <summary>
''' Builds one field-category tab of a generated summary class through Reflection.Emit, adding IL to
''' its constructor, clear method and load method. AppendConstructorIL must run before the other two
''' Append methods, because it defines the field that they read through TabPageField.
''' </summary>
Public Class FieldCategoryTabPageLoader
    Implements ITabPageLoader

    Private _Manifest As Manifest.IManifest
    Private _EntityType As Type
    Private _Info As Domain.Summary.FieldCategorySummaryTab

    Public Sub New(ByVal manifest As Manifest.IManifest, ByVal entityType As Type, ByVal info As Domain.Summary.FieldCategorySummaryTab)
        _Manifest = manifest
        _EntityType = entityType
        _Info = info
    End Sub


    ''' <summary>
    ''' Stays Nothing until AppendConstructorIL defines the field on the type being built.
    ''' </summary>
    Private _TabPageField As FieldBuilder
    Public ReadOnly Property Manifest() As LanviRio.Domain.Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property EntityType() As System.Type
        Get
            Return _EntityType
        End Get
    End Property

    Public ReadOnly Property Info() As LanviRio.Domain.Summary.FieldCategorySummaryTab
        Get
            Return _Info
        End Get
    End Property

    Public ReadOnly Property TabPageField() As System.Reflection.Emit.FieldBuilder Implements LanviRio.UI.SummaryTab.ITabPageLoader.TabPageField
        Get
            Return _TabPageField
        End Get
    End Property

    Public Sub AppendConstructorIL(ByVal tb As System.Reflection.Emit.TypeBuilder, ByVal ctor0IL As System.Reflection.Emit.ILGenerator, ByVal tabControlField As System.Reflection.Emit.FieldBuilder, ByVal tabPageIdx As Integer) Implements LanviRio.UI.SummaryTab.ITabPageLoader.AppendConstructorIL
        ' With a tab control field named "tabs" and index 3, the new field is named "tabsTab3".
        ' The index keeps the names unique across the pages of one control.
        Dim tabPageFieldName As String = String.Format("{0}Tab{1}", tabControlField.Name, tabPageIdx)
        Dim tabPageField As FieldBuilder = tb.DefineField(tabPageFieldName, GetType(FieldCategoryTabPage), System.Reflection.FieldAttributes.Private)
        ' The lookup matches only the overload that takes a single String, which receives the
        ' category name below.
        Dim addTabPageMethod As MethodInfo = GetType(SummaryTabControl).GetMethod("AddFieldCategoryTabPage", New Type() {GetType(String)})

        ' These three instructions form valid IL only if the caller has already pushed the
        ' generated instance (for Stfld) and then the SummaryTabControl instance (for Callvirt).
        ' The page that is returned is stored in the new field.
        ctor0IL.Emit(OpCodes.Ldstr, Info.FieldCategory.Name)
        ctor0IL.Emit(OpCodes.Callvirt, addTabPageMethod)
        ctor0IL.Emit(OpCodes.Stfld, tabPageField)

        _TabPageField = tabPageField
    End Sub

    ''' <summary>
    ''' Emits this.&lt;tab field&gt;.Clear() into the generated clear method, so TabPageField must
    ''' already have been set by AppendConstructorIL.
    ''' </summary>
    Public Sub AppendClearSummaryIL(methodClearSummaryIL As System.Reflection.Emit.ILGenerator) Implements LanviRio.UI.SummaryTab.ITabPageLoader.AppendClearSummaryIL
        Dim m_Clear As MethodInfo = GetType(FieldCategoryTabPage).GetMethod("Clear", Type.EmptyTypes)

        methodClearSummaryIL.Emit(OpCodes.Ldarg_0)
        methodClearSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodClearSummaryIL.Emit(OpCodes.Callvirt, m_Clear)
    End Sub

    Public Sub AppendLoadSummaryIL(ByVal methodLoadSummaryIL As ILGenerator) Implements ITabPageLoader.AppendLoadSummaryIL
        ' The dictionary holds the properties of every category, but only the entry whose Id
        ' equals Info.FieldCategoryId is used below.
        Dim sortedPropertyDict = GetSortedPropertyDict()
        Dim fieldBuilderDict As New Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, FieldBuilder)

        Dim cateRowLoader As FieldCategoryTabPageRowLoader = Nothing
        Dim pair As KeyValuePair(Of Domain.FieldDefinition.IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo)) = Nothing
        For Each p In sortedPropertyDict
            If p.Key.Id = Info.FieldCategoryId Then
                pair = p
                Exit For
            End If
        Next

        cateRowLoader = New FieldCategoryTabPageRowLoader(methodLoadSummaryIL, TabPageField)

        ' Emits one row per property of the chosen category, in ascending attribute Order. Each
        ' row is this.<tab field>.AddXRow(attribute name, record.Property), where AddXRow is
        ' picked from the exact type of the attribute.
        For Each elem In pair.Value
            Dim at As BaseFieldAttribute = elem.GetCustomAttribute(Of BaseFieldAttribute)()
            Dim summaryMethodName As String = FieldCategoryTabPageLoader.SwitchGetMethodName(at.GetType)
            cateRowLoader.AppendSummaryRow(at.Name, elem, summaryMethodName)
        Next

        methodLoadSummaryIL.Emit(OpCodes.Nop)
    End Sub

    ''' <summary>
    ''' Groups the entity type's attributed properties by the manifest category that their
    ''' attribute's CategoryIndex selects, then orders each group by the attribute's Order.
    ''' </summary>
    Private Function GetSortedPropertyDict() As Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))
        Dim propertyDict = InitPropertyDict()

        ' Properties without a BaseFieldAttribute are skipped. The SortByName order feeds the
        ' stable sort in SortPropertyOrder, so it decides the order of properties whose Order
        ' values are equal.
        For Each prop In EntityType.GetProperties().SortByName
            Dim at As BaseFieldAttribute = prop.GetCustomAttribute(Of BaseFieldAttribute)()
            If at IsNot Nothing Then
                Dim cate As Domain.FieldDefinition.IFieldCategoryDefinition = Manifest.EntityDefinition.Categories(at.CategoryIndex)
                If (propertyDict.ContainsKey(cate)) Then
                    propertyDict(Manifest.EntityDefinition.Categories(at.CategoryIndex)).Add(prop)
                End If
            End If
        Next

        Return SortPropertyOrder(propertyDict)
    End Function

    ''' <summary>
    ''' Adds an empty list for every manifest category, so a category with no properties still has a
    ''' key and its tab gets no rows.
    ''' </summary>
    Private Function InitPropertyDict() As Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IList(Of PropertyInfo))
        Dim properyDict As New Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IList(Of PropertyInfo))
        For Each cate In (Manifest.EntityDefinition.Categories).OrderBy(Function(x) x.Order)
            properyDict.Add(cate, New List(Of PropertyInfo))
        Next

        Return properyDict
    End Function

    ''' <summary>
    ''' OrderBy is stable and deferred: the attribute is read again each time a group is enumerated,
    ''' and ties keep their input order. For example, "Name" (Order 2), "Age" (1) and "City" (1)
    ''' come out as Age, City, Name.
    ''' </summary>
    Private Function SortPropertyOrder(ByVal dict As Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IList(Of PropertyInfo))) As Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))
        Dim outDict As New Dictionary(Of Domain.FieldDefinition.IFieldCategoryDefinition, IOrderedEnumerable(Of PropertyInfo))

        For Each pair In dict
            outDict.Add(pair.Key, pair.Value.OrderBy(Function(x) x.GetCustomAttribute(Of BaseFieldAttribute).Order))
        Next

        Return outDict
    End Function

    ''' <summary>
    ''' Maps the exact runtime type of an attribute to the FieldCategoryTabPage method that adds its
    ''' row. Select Case compares types by equality, so a subclass of a listed attribute falls to
    ''' Case Else and throws. Several types share a method: Id, Integer and Age all use
    ''' AddIntegerRow, Concat uses AddStringRow, and Anniversary uses AddDateRow.
    ''' </summary>
    Public Shared Function SwitchGetMethodName(ByVal attType As Type) As String
        Dim methodName As String

        Select Case attType
            Case GetType(IdFieldAttribute)
                methodName = "AddIntegerRow"
            Case GetType(ModifiedFieldAttribute)
                methodName = "AddDateTimeRow"
            Case GetType(StringFieldAttribute)
                methodName = "AddStringRow"
            Case GetType(IntegerFieldAttribute)
                methodName = "AddIntegerRow"
            Case GetType(DoubleFieldAttribute)
                methodName = "AddDoubleRow"
            Case GetType(DateFieldAttribute)
                methodName = "AddDateRow"
            Case GetType(TimeFieldAttribute)
                methodName = "AddTimeRow"
            Case GetType(ColorFieldAttribute)
                methodName = "AddColorRow"
            Case GetType(BooleanFieldAttribute)
                methodName = "AddBooleanRow"
            Case GetType(PictureFieldAttribute)
                methodName = "AddBitmapRow"
            Case GetType(EnumFieldAttribute)
                methodName = "AddEnumRow"
            Case GetType(TextFieldAttribute)
                methodName = "AddTextRow"
            Case GetType(AgeFieldAttribute)
                methodName = "AddIntegerRow"
            Case GetType(ConcatFieldAttribute)
                methodName = "AddStringRow"
            Case GetType(AnniversaryFieldAttribute)
                methodName = "AddDateRow"
            Case Else
                Throw New Common.Exceptions.SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", attType.Name))
        End Select

        Return methodName
    End Function
End Class
