Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.Summary

''' <summary>
''' Builds the picture tab of a generated summary class, adding IL for its constructor, clear method
''' and load method. As with the category loader, AppendConstructorIL must run first, because it
''' defines the field the other methods load.
''' </summary>
Public Class PictureTabPageLoader
    Implements ITabPageLoader

    Private _Manifest As Manifest.IManifest
    Private _EntityType As Type
    Private _Info As Domain.Summary.PictureFieldSummaryTab

    Public Sub New(ByVal manifest As Manifest.IManifest, ByVal entityType As Type, ByVal info As Domain.Summary.PictureFieldSummaryTab)
        _Manifest = manifest
        _EntityType = entityType
        _Info = info
    End Sub


    Private _TabPageField As FieldBuilder
    Public ReadOnly Property Manifest() As Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property EntityType() As System.Type
        Get
            Return _EntityType
        End Get
    End Property

    Public ReadOnly Property Info() As PictureFieldSummaryTab
        Get
            Return _Info
        End Get
    End Property

    Public ReadOnly Property TabPageField() As System.Reflection.Emit.FieldBuilder Implements LanviRio.UI.SummaryTab.ITabPageLoader.TabPageField
        Get
            Return _TabPageField
        End Get
    End Property

    Public Sub AppendConstructorIL(ByVal tb As TypeBuilder, ByVal ctor0IL As ILGenerator, ByVal tabControlField As FieldBuilder, ByVal tabPageIdx As Integer) Implements ITabPageLoader.AppendConstructorIL
        ' Uses the same naming as the category pages, for example "tabsTab3", so the index must be
        ' unique within one tab control.
        Dim tabPageFieldName As String = String.Format("{0}Tab{1}", tabControlField.Name, tabPageIdx)
        Dim tabPageField As FieldBuilder = tb.DefineField(tabPageFieldName, GetType(PictureTabPage), FieldAttributes.Private)
        Dim addTabPageMethod As MethodInfo = GetType(SummaryTabControl).GetMethod("AddPictureTabPage", New Type() {GetType(String)})

        ' The tab is created through AddPictureTabPage with the picture field's name. As in the
        ' category loader, the caller must already have pushed the generated instance and then the
        ' tab control.
        ctor0IL.Emit(OpCodes.Ldstr, Info.PictureField.Name)
        ctor0IL.Emit(OpCodes.Callvirt, addTabPageMethod)
        ctor0IL.Emit(OpCodes.Stfld, tabPageField)

        _TabPageField = tabPageField
    End Sub

    ''' <summary>
    ''' Emits this.&lt;tab field&gt;.Clear(), which empties the picture box but leaves its tab icon
    ''' unchanged.
    ''' </summary>
    Public Sub AppendClearSummaryIL(ByVal methodClearSummaryIL As System.Reflection.Emit.ILGenerator) Implements LanviRio.UI.SummaryTab.ITabPageLoader.AppendClearSummaryIL
        Dim m_Clear As MethodInfo = GetType(PictureTabPage).GetMethod("Clear", Type.EmptyTypes)

        methodClearSummaryIL.Emit(OpCodes.Ldarg_0)
        methodClearSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodClearSummaryIL.Emit(OpCodes.Callvirt, m_Clear)
    End Sub

    Public Sub AppendLoadSummaryIL(ByVal methodLoadSummaryIL As System.Reflection.Emit.ILGenerator) Implements LanviRio.UI.SummaryTab.ITabPageLoader.AppendLoadSummaryIL
        ' The property is found on the entity type by the picture field's name. Its getter's
        ' result goes straight to SetPicture(Bitmap), so a record with no picture reaches the
        ' no-picture branch there.
        Dim p_PicturePropertyInfo As PropertyInfo = EntityType.GetProperty(Info.PictureField.Name)
        Dim m_SetPicture As MethodInfo = GetType(PictureTabPage).GetMethod("SetPicture", New Type() {GetType(Bitmap)})

        ' The emitted sequence loads the tab field, loads the record from argument 1, calls its
        ' picture getter, then calls SetPicture with that value.
        methodLoadSummaryIL.Emit(OpCodes.Ldarg_0)
        methodLoadSummaryIL.Emit(OpCodes.Ldfld, TabPageField)
        methodLoadSummaryIL.Emit(OpCodes.Ldarg_1)
        methodLoadSummaryIL.Emit(OpCodes.Callvirt, p_PicturePropertyInfo.GetMethod)
        methodLoadSummaryIL.Emit(OpCodes.Callvirt, m_SetPicture)
        methodLoadSummaryIL.Emit(OpCodes.Nop)
    End Sub
End Class
