Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor holding an export plugin name and a preset id, with the same loading,
    ''' dirty tracking and display rules as the direct export item on the filter but its own icon,
    ''' type name and validation routine. The loading constructor copies the two extra fields
    ''' directly after the base has copied the shared ones, then calls MarkClean so the loaded item
    ''' has no unsaved changes. The display string shows the first pipe-separated part of the plugin
    ''' name and appends the preset id when it is positive.
    ''' </summary>
    <NewToolbarItemOrderAttribute(140)> Public Class ExportSelectionDirectToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IExportSelectionDirectToolbarItemDefinition

        Sub New(ByVal ref As IExportSelectionDirectToolbarItemDefinition)
            MyBase.New(ref)

            _pluginName = ref.PluginName
            _presetId = ref.PresetId

            MarkClean()

            toolbarItemTypeNameLocalized = LangResource.ExportDirectOnEntitySelection
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ExportDirectOnEntitySelection
        End Sub

        'General-------------------------------------------------------------------------------------------------------
        Protected _pluginName As String
        ''' <summary>
        ''' A new item starts at 0, and 0 or any negative value keeps the number out of the display
        ''' string.
        ''' </summary>
        Protected _presetId As Integer

#Region "IExportSelectionDirectToolbarItemDefinitionEditor Members"

        <EditorOrder(30), PluginDynamicEditor("ExportSelectionDirectToolbarItemDefinitionEditor", "PluginName", PluginDynamicEditor.PluginType.Export)>
        Public Property PluginName() As String Implements IExportSelectionDirectToolbarItemDefinition.PluginName
            Get
                Return _pluginName
            End Get
            Set(ByVal Value As String)
                _pluginName = Value
                MarkDirty()
                OnPropertyChanged("PluginName")
            End Set
        End Property

        <EditorOrder(40), IntegerDynamicEditor("ExportSelectionDirectToolbarItemDefinitionEditor", "PresetId", 0, Integer.MaxValue)>
        Public Property PresetId() As Integer Implements IExportSelectionDirectToolbarItemDefinition.PresetId
            Get
                Return _presetId
            End Get
            Set(ByVal Value As Integer)
                _presetId = Value
                MarkDirty()
                OnPropertyChanged("PresetId")
            End Set
        End Property

#End Region

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_go
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ExportSelectionDirectToolbarItemDefinition.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            ' With type name T, PluginName Nothing yields T followed by the quoted not-set text;
            ' "Pdf|Vendor.Pdf" with PresetId 12 yields T: 'Pdf' (12), and with PresetId 0 just T:
            ' 'Pdf'.
            If PluginName Is Nothing Then
                Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, LangResource.NotSet)
            Else
                If PresetId > 0 Then
                    'Show the presetId if available for better user orientation
                    Return String.Format("{0}: '{1}' ({2})", toolbarItemTypeNameLocalized, StripFullName(PluginName), PresetId)
                Else
                    Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, StripFullName(PluginName))
                End If
            End If
        End Function
    End Class
End Namespace
