Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Common.Exceptions
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary

''' <summary>
''' Emits, with Reflection.Emit, a BaseSummaryControl for an entity type from the manifest's
''' summary controls: one SummaryTabControl per summary control and one page per summary tab,
''' built by the tab page loaders. Like TestSummaryControl, the constructor adds the tab controls
''' from the last to the first (the last fills the remaining space), ClearSummary empties every
''' page and sets Entity to Nothing, and LoadSummary empties every page, sets Entity and fills
''' the pages.
''' </summary>
Public Class SummaryControlLoader

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Private ReadOnly _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private ReadOnly _EntityType As Type
    Public ReadOnly Property EntityType As Type
        Get
            Return _EntityType
        End Get
    End Property

    ''' <summary>
    ''' The type is named after the entity type, e.g. "Person_SummaryControl"; a module holds one
    ''' type of a name, so callers cache the returned type.
    ''' </summary>
    Public Function GetEntitySummaryTabControlType() As Type
        Dim baseType As Type = GetType(BaseSummaryControl)
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType($"{EntityType.Name}_SummaryControl", TypeAttributes.Public, baseType)

        Dim baseCtor As ConstructorInfo = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing)
        Dim ctorIL As ILGenerator = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, Type.EmptyTypes).GetILGenerator()
        ctorIL.Emit(OpCodes.Ldarg_0)
        ctorIL.Emit(OpCodes.Call, baseCtor)

        Dim baseClear As MethodInfo = baseType.GetMethod("ClearSummary")
        Dim baseLoad As MethodInfo = baseType.GetMethod("LoadSummary")
        Dim clearBuilder As MethodBuilder = tb.DefineMethod("ClearSummary", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, GetType(Void), Type.EmptyTypes)
        Dim loadBuilder As MethodBuilder = tb.DefineMethod("LoadSummary", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, GetType(Void), {GetType(DynamicEntityBase)})
        Dim clearIL As ILGenerator = clearBuilder.GetILGenerator()
        Dim loadIL As ILGenerator = loadBuilder.GetILGenerator()

        Dim addTabControl As MethodInfo = baseType.GetMethod("AddTabControl")
        Dim setEntity As MethodInfo = baseType.GetProperty("Entity").SetMethod
        Dim loaders As New List(Of ITabPageLoader)

        ' Added from the last summary control to the first, so the first ends up leftmost and the
        ' last, added first, fills the rest.
        Dim isFirstAdded As Boolean = True
        For Each sc As ISummaryControl In Manifest.EntityDefinition.SummaryControls.OrderByDescending(Function(x) x.Order)
            Dim tabControlField As FieldBuilder = tb.DefineField($"tabControl{sc.Id}", GetType(SummaryTabControl), FieldAttributes.Private)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(OpCodes.Ldarg_0)
            ctorIL.Emit(If(isFirstAdded, OpCodes.Ldc_I4_1, OpCodes.Ldc_I4_0))
            ctorIL.Emit(OpCodes.Call, addTabControl)
            ctorIL.Emit(OpCodes.Stfld, tabControlField)
            isFirstAdded = False

            Dim tabPageIdx As Integer = 0
            For Each tab As IBaseSummaryTab In sc.SummaryTabList.OrderBy(Function(x) x.Order)
                Dim loader As ITabPageLoader = GetTabPageLoader(tab)
                ' The page loader expects the instance (for Stfld) and then the tab control.
                ctorIL.Emit(OpCodes.Ldarg_0)
                ctorIL.Emit(OpCodes.Ldarg_0)
                ctorIL.Emit(OpCodes.Ldfld, tabControlField)
                loader.AppendConstructorIL(tb, ctorIL, tabControlField, tabPageIdx)
                loaders.Add(loader)
                tabPageIdx += 1
            Next
        Next
        ctorIL.Emit(OpCodes.Ret)

        ' ClearSummary: Entity = Nothing, then every page cleared.
        clearIL.Emit(OpCodes.Ldarg_0)
        clearIL.Emit(OpCodes.Ldnull)
        clearIL.Emit(OpCodes.Call, setEntity)
        For Each loader As ITabPageLoader In loaders
            loader.AppendClearSummaryIL(clearIL)
        Next
        clearIL.Emit(OpCodes.Ret)

        ' LoadSummary: every page cleared, Entity = ent, then every page filled.
        For Each loader As ITabPageLoader In loaders
            loader.AppendClearSummaryIL(loadIL)
        Next
        loadIL.Emit(OpCodes.Ldarg_0)
        loadIL.Emit(OpCodes.Ldarg_1)
        loadIL.Emit(OpCodes.Call, setEntity)
        For Each loader As ITabPageLoader In loaders
            loader.AppendLoadSummaryIL(loadIL)
        Next
        loadIL.Emit(OpCodes.Ret)

        tb.DefineMethodOverride(clearBuilder, baseClear)
        tb.DefineMethodOverride(loadBuilder, baseLoad)

        Return tb.CreateType()
    End Function

    ''' <summary>
    ''' Picks the page loader from the exact kind of summary tab.
    ''' </summary>
    Private Function GetTabPageLoader(ByVal tab As IBaseSummaryTab) As ITabPageLoader
        Select Case tab.GetType()
            Case GetType(FieldCategorySummaryTab)
                Return New FieldCategoryTabPageLoader(Manifest, EntityType, CType(tab, FieldCategorySummaryTab))
            Case GetType(PictureFieldSummaryTab)
                Return New PictureTabPageLoader(Manifest, EntityType, CType(tab, PictureFieldSummaryTab))
            Case GetType(TextFieldSummaryTab)
                Return New TextTabPageLoader(Manifest, EntityType, CType(tab, TextFieldSummaryTab))
            Case GetType(TagsSummaryTab)
                Return New TagTabPageLoader(Manifest, EntityType, CType(tab, TagsSummaryTab))
            Case Else
                Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", tab.GetType().Name))
        End Select
    End Function

End Class
