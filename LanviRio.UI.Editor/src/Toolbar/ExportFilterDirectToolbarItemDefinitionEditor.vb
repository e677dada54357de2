Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor that names an export plugin and an optional preset id. The loading
    ''' constructor lets the base copy the shared fields, copies PluginName and PresetId directly,
    ''' and calls MarkClean again so the loaded item ends with no unsaved changes. Both setters mark
    ''' the item dirty and raise a property-changed notification. The display string trims the
    ''' plugin name to its first pipe-separated part and adds the preset id only when it is
    ''' positive.
    ''' </summary>
    <NewToolbarItemOrderAttribute(80)> Public Class ExportFilterDirectToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IExportFilterDirectToolbarItemDefinition

        Sub New(ByVal ref As IExportFilterDirectToolbarItemDefinition)
            MyBase.New(ref)

            _pluginName = ref.PluginName
            _presetId = ref.PresetId

            MarkClean()

            toolbarItemTypeNameLocalized = LangResource.ExportDirectOnEntityFilter
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ExportDirectOnEntityFilter
        End Sub

        'General-------------------------------------------------------------------------------------------------------

        Protected _pluginName As String
        ''' <summary>
        ''' Left at 0 for new items; any value of 0 or less is left out of the display string.
        ''' </summary>
        Protected _presetId As Integer

#Region "IExportFilterDirectToolbarItemDefinitionEditor Members"

        <EditorOrder(30), PluginDynamicEditor("ExportFilterDirectToolbarItemDefinitionEditor", "PluginName", PluginDynamicEditor.PluginType.Export)>
        Public Property PluginName() As String Implements IExportFilterDirectToolbarItemDefinition.PluginName
            Get
                Return _pluginName
            End Get
            Set(ByVal Value As String)
                _pluginName = Value
                MarkDirty()
                OnPropertyChanged("PluginName")
            End Set
        End Property

        <EditorOrder(40), IntegerDynamicEditor("ExportFilterDirectToolbarItemDefinitionEditor", "PresetId", 0, Integer.MaxValue)>
        Public Property PresetId() As Integer Implements IExportFilterDirectToolbarItemDefinition.PresetId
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
                Return BitmapResource32x32.filter_go
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ExportFilterDirectToolbarItemDefinition.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            ' Only Nothing counts as not set; an empty name passes through StripFullName unchanged
            ' and shows as empty quotes.
            If PluginName Is Nothing Then
                Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, LangResource.NotSet)
            Else
                ' Example: type name T, PluginName "Csv | Some.Plugin", PresetId 3 gives T: 'Csv'
                ' (3); with PresetId 0 the same item gives T: 'Csv'.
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
