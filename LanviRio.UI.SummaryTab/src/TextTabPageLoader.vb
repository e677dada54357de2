Imports LanviRio.Domain.Summary
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FieldDefinition
Imports System.Reflection.Emit
Imports System.Reflection

''' <summary>
''' Emits IL for a read-only text tab page. The constructor IL creates the page through
''' AddTextTabPage, passing the text field's name. The load IL reads the property of that name
''' from the record and hands its value to TextTabPage.SetText.
''' </summary>
Public Class TextTabPageLoader
    Implements ITabPageLoader

#Region "Properties"

    ''' <summary>
    ''' Assigned only in AppendConstructorIL. The clear and load emitters read it, so the
    ''' constructor IL must be appended first.
    ''' </summary>
    Private _TabPageField As FieldBuilder

    Public Sub New(
        ByVal manifest As IManifest,
        ByVal entityType As Type,
        ByVal info As TextFieldSummaryTab)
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

    Public ReadOnly Property Info() As TextFieldSummaryTab
        Get
            Return _Info
        End Get
    End Property
    Private _Info As TextFieldSummaryTab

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

        ' Named the same way as tag pages: a tab control field tabSummary with index 0 gives
        ' tabSummaryTab0.
        Dim textTabPageField As FieldBuilder = tb.DefineField(
            String.Format("{0}Tab{1}", tabControlField.Name, tabPageIdx),
            GetType(TextTabPage),
            Reflection.FieldAttributes.Private)

        Dim addTextTabPageMethod As MethodInfo =
            GetType(SummaryTabControl).GetMethod("AddTextTabPage", New Type() {GetType(String)})

        ' The field name is read now and embedded as a string literal, so the built type keeps
        ' this value.
        ctor0IL.Emit(OpCodes.Ldstr, Info.TextField.Name)
        ' The caller must already have pushed the target object and then the tab control.
        ' Ldstr adds the argument above them, Callvirt consumes the control and the string,
        ' and Stfld stores the returned page.
        ctor0IL.Emit(OpCodes.Callvirt, addTextTabPageMethod)
        ctor0IL.Emit(OpCodes.Stfld, textTabPageField)

        _TabPageField = textTabPageField

    End Sub

    Public Sub AppendClearSummaryIL(ByVal methodClearSummaryIL As ILGenerator) Implements ITabPageLoader.AppendClearSummaryIL

        Dim clearMethod As MethodInfo = GetType(TextTabPage).GetMethod("Clear", Type.EmptyTypes)
        methodClearSummaryIL.Emit(OpCodes.Ldarg_0)
        methodClearSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodClearSummaryIL.Emit(OpCodes.Callvirt, clearMethod)

    End Sub

    Public Sub AppendLoadSummaryIL(ByVal methodLoadSummaryIL As ILGenerator) Implements ITabPageLoader.AppendLoadSummaryIL

        ' Looked up by the text field's name on EntityType. If no matching public property
        ' exists, GetProperty returns Nothing and reading GetMethod throws, so a name mismatch
        ' fails while the type is being built. The property's value must be a String to match
        ' SetText.
        Dim summaryField As PropertyInfo = EntityType.GetProperty(Info.TextField.Name)
        Dim setTextMethod As MethodInfo = GetType(TextTabPage).GetMethod("SetText", New Type() {GetType(String)})

        methodLoadSummaryIL.Emit(OpCodes.Ldarg_0)
        methodLoadSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodLoadSummaryIL.Emit(OpCodes.Ldarg_1)
        ' Ldarg_1, the record, is the receiver for the getter. Its String result stays on the
        ' stack above the page loaded by Ldfld and becomes SetText's argument.
        methodLoadSummaryIL.Emit(OpCodes.Callvirt, summaryField.GetMethod)
        methodLoadSummaryIL.Emit(OpCodes.Callvirt, setTextMethod)
        methodLoadSummaryIL.Emit(OpCodes.Nop)

    End Sub

End Class
