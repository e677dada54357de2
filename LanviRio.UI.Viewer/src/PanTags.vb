Imports LanviRio.Common
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Search
Imports LanviRio.UI.Components

''' <summary>
''' Pane that lists tags through its TagFilterControl and passes a clicked tag's filter to the
''' DocumentPanelManager.
''' </summary>
Public Class PanTags
    Inherits PanBase

    ''' <summary>
    ''' Creates and initialize panel tags
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest)

        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Text = LangResource.Tags

        _Manifest = manifest
        ' The manifest is stored before RefreshTagList is called, because that method's guard
        ' would otherwise return without loading any tags.
        CntTagFilter.Manifest = manifest

        ' load tags
        RefreshTagList()
    End Sub

#Region "Props"

    ''' <summary>The manifest associated with this assistant pane</summary>
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    ' backing store (top)
    Private _Manifest As IManifest

    ''' <summary>The DocumentPanelManager associated with this assistant pane</summary>
    Public Property DocumentPanelManager() As DocumentPanelManager
        Get
            Return _DocumentPanelManager
        End Get
        Set(ByVal value As DocumentPanelManager)
            _DocumentPanelManager = value
        End Set
    End Property
    ''' <summary>
    ''' The constructor does not set this, so it must be assigned before a tag is clicked, since the
    ''' click handler uses it without a check.
    ''' </summary>
    Private _DocumentPanelManager As DocumentPanelManager

#End Region

#Region "Logi"

    ''' <summary>
    ''' Load and show list of tags
    ''' </summary>
    Public Sub RefreshTagList()

        ' Without a manifest no tags are loaded and the list stays as it is.
        If Me.Manifest Is Nothing Then Return

        ' load tags
        CntTagFilter.LoadTags()

    End Sub

    ''' <summary>
    ''' Clicked at tag in list, so show new a filter for this tag
    ''' </summary>
    ''' <param name="sender">Objects caller of this method, in this case = cntTagFilter</param>
    ''' <param name="e">Include the tag</param>
    Private Sub CntTagFilter_TagFilterClicked(ByVal sender As Object, ByVal e As TagFilterEventArgs) Handles CntTagFilter.TagFilterClicked
        ' The filter and its appearance info come from the control's event arguments and are
        ' passed on unchanged.
        Me.DocumentPanelManager.ShowFilter(e.Filter, e.AppearanceInfo)
    End Sub

#End Region

End Class
