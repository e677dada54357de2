Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Filter
Imports LanviRio.UI.Ui.Components
Imports LanviRio.UI.Components

Public Class FrmSearch
    ''' <summary>
    ''' Stays False until InitializeFilter finishes, so the TextChanged handler ignores text set
    ''' during setup, both the resource text applied in InitializeComponent and the assignment of
    ''' the default name, and Filter.Name only follows what the user types afterwards.
    ''' </summary>
    Private isLoaded As Boolean = False
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#Region "Windows Designer"

    Public Sub New(ByVal manifest As IManifest)

        ' Invoke FontSizePercentage  
        Me.Font = Global.LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()
        ' Must be stored before InitializeFilter runs, because that method reads Manifest for the
        ' default columns and passes it to the condition control.
        _Manifest = manifest
        InitializeFilter()

    End Sub

#End Region

#Region "Custom Code"

#Region "Properties"

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    Private _Manifest As IManifest
    Public ReadOnly Property Filter() As EntityFilter
        Get
            Return _Filter
        End Get
    End Property
    Private _Filter As New EntityFilter
    Public ReadOnly Property EntityPanelAppearanceInfo() As PanEntityAppearanceInfo
        Get
            Return _EntityPanelAppearanceInfo
        End Get
    End Property
    Private _EntityPanelAppearanceInfo As PanEntityAppearanceInfo

#End Region

#Region "Methods"

    Private Sub InitializeFilter()

        Filter.Name = My.Resources.LangResource.MySearch
        ' Because TextChanged copies the box into Filter.Name, this limit also caps the name the
        ' filter can receive from the user.
        TxtDisplayName.MaxLength = 259
        TxtDisplayName.Text = Filter.Name
        ' A new search starts with the record type's default column set.
        Filter.Columns = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection()

        ' The condition control needs its manifest and its container before LoadConditionContainer
        ' is called; it is given the filter's own ConditionRoot rather than a separate container.
        CntConditions.Manifest = Manifest
        CntConditions.ConditionContainer = Filter.ConditionRoot
        CntConditions.LoadConditionContainer()

        _EntityPanelAppearanceInfo = New PanEntityAppearanceInfo(My.Resources.BitmapResource16x16.filter_zoom)

        isLoaded = True
    End Sub

#End Region

#Region "Event handlers"

    Private Sub TxtDisplayName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDisplayName.TextChanged
        If isLoaded Then Filter.Name = TxtDisplayName.Text
    End Sub

    ''' <summary>
    ''' DialogResult is set before closing, so a ShowDialog caller gets OK or Cancel and can then
    ''' read Filter.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Selecting the default name on first show lets the user type over it at once.
    ''' </summary>
    Private Sub FrmSearch_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        TxtDisplayName.Focus()
        TxtDisplayName.SelectAll()
    End Sub
End Class
