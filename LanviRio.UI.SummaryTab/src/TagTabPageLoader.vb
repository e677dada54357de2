Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Summary

''' <summary>
''' Emits, into a type being built, the IL that creates one tags tab page through
''' SummaryTabControl.AddTagsTabPage and stores it in a new private field. It also emits the IL
''' that later clears that page or loads a record's tags into it.
''' </summary>
Public Class TagTabPageLoader
    Implements ITabPageLoader

#Region "Properties"

    ''' <summary>
    ''' Set only by AppendConstructorIL and Nothing until then. The clear and load emitters emit
    ''' Ldfld on it, so they must be called after the constructor IL has been appended.
    ''' </summary>
    Private _TabPageField As FieldBuilder

    Public Sub New(
        ByVal manifest As IManifest,
        ByVal entityType As Type,
        ByVal info As TagsSummaryTab)
        _Manifest = manifest
        _EntityType = entityType
        _Info = info
    End Sub

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    Private _Manifest As IManifest

    Public ReadOnly Property EntityType() As Type
        Get
            Return _EntityType
        End Get
    End Property
    Private _EntityType As Type

    Public ReadOnly Property Info() As TagsSummaryTab
        Get
            Return _Info
        End Get
    End Property
    Private _Info As TagsSummaryTab

    Public ReadOnly Property TabPageField() As FieldBuilder Implements ITabPageLoader.TabPageField
        Get
            Return _TabPageField
        End Get
    End Property

#End Region

    Public Sub AppendConstructorIL(
         ByVal tb As TypeBuilder,
         ByVal ctor0IL As ILGenerator,
         ByVal tabControlField As FieldBuilder,
         ByVal tabPageIdx As Integer) Implements ITabPageLoader.AppendConstructorIL

        ' The name joins the tab control field's name and the index: a control field named
        ' tabSummary with index 2 gives tabSummaryTab2. Each index passed for the same control
        ' therefore gives a different name.
        Dim tagTabPageField As FieldBuilder = tb.DefineField(
            String.Format("{0}Tab{1}", tabControlField.Name, tabPageIdx),
            GetType(TagTabPage),
            Reflection.FieldAttributes.Private)

        Dim addTagsTabPageMethod As MethodInfo =
            GetType(SummaryTabControl).GetMethod("AddTagsTabPage", Type.EmptyTypes)

        ' No stack set-up is emitted here. The caller must already have pushed the object that
        ' receives the field and then the SummaryTabControl. Callvirt consumes the control,
        ' and Stfld stores the returned page into the object beneath it.
        ctor0IL.Emit(OpCodes.Callvirt, addTagsTabPageMethod)
        ctor0IL.Emit(OpCodes.Stfld, tagTabPageField)

        _TabPageField = tagTabPageField

    End Sub

    Public Sub AppendClearSummaryIL(ByVal methodClearSummaryIL As ILGenerator) Implements ITabPageLoader.AppendClearSummaryIL

        Dim clearMethod As MethodInfo = GetType(TagTabPage).GetMethod("Clear", Type.EmptyTypes)
        methodClearSummaryIL.Emit(OpCodes.Ldarg_0)
        ' Ldarg_0 is the generated method's own instance, and its field holds the page created
        ' by the constructor IL.
        methodClearSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodClearSummaryIL.Emit(OpCodes.Callvirt, clearMethod)

    End Sub

    Public Sub AppendLoadSummaryIL(ByVal methodLoadSummaryIL As ILGenerator) Implements ITabPageLoader.AppendLoadSummaryIL

        Dim loadTagsMethod As MethodInfo = GetType(TagTabPage).GetMethod("LoadTags", New Type() {GetType(DynamicEntityBase)})
        methodLoadSummaryIL.Emit(OpCodes.Ldarg_0)
        methodLoadSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        ' Ldarg_1 is the generated method's first parameter, the record. It is passed as the
        ' DynamicEntityBase argument of LoadTags.
        methodLoadSummaryIL.Emit(OpCodes.Ldarg_1)
        methodLoadSummaryIL.Emit(OpCodes.Callvirt, loadTagsMethod)
        methodLoadSummaryIL.Emit(OpCodes.Nop)

    End Sub

End Class
