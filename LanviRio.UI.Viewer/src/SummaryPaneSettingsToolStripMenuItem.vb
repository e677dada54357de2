Imports LanviRio.Settings.Viewer.Database

''' <summary>
''' Drop-down with two check items, one to show the summary pane and one for its gridlines. They are
''' synced from SummarySettings on opening, and user toggles are written back, followed by
''' SettingsChanged.
''' </summary>
Public Class SummaryPaneSettingsToolStripMenuItem : Inherits ToolStripMenuItem

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SummaryPaneSettingsToolStripMenuItem))
        Me.MnuSummaryShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSummarySep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuSummaryGridlines = New System.Windows.Forms.ToolStripMenuItem()
        '
        'MnuSummaryShow
        '
        Me.MnuSummaryShow.CheckOnClick = True
        Me.MnuSummaryShow.Name = "MnuSummaryShow"
        resources.ApplyResources(Me.MnuSummaryShow, "MnuSummaryShow")
        '
        'MnuSummarySep1
        '
        Me.MnuSummarySep1.Name = "MnuSummarySep1"
        resources.ApplyResources(Me.MnuSummarySep1, "MnuSummarySep1")
        '
        'MnuSummaryGridlines
        '
        Me.MnuSummaryGridlines.CheckOnClick = True
        resources.ApplyResources(Me.MnuSummaryGridlines, "MnuSummaryGridlines")
        Me.MnuSummaryGridlines.Name = "MnuSummaryGridlines"
        '
        'SummaryPaneSettingsToolStripMenuItem
        '
        Me.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSummaryShow, Me.MnuSummarySep1, Me.MnuSummaryGridlines})
    End Sub


#End Region

#Region "Class Components"

    Friend WithEvents MnuSummarySep1 As ToolStripSeparator
    Friend WithEvents MnuSummaryGridlines As ToolStripMenuItem
    Friend WithEvents MnuSummaryShow As ToolStripMenuItem

#End Region

    ''' <summary>
    ''' Raised only after a user toggle, once the new state is already in SummarySettings.
    ''' </summary>
    Public Event SettingsChanged(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Suppresses change handling while the settings are loaded
    ''' </summary>
    Private loadingSettings As Boolean

#Region " Properties "
    ''' <summary>
    ''' LoadSettings and both handlers read this without a null check, so it has to be assigned
    ''' before the drop-down first opens.
    ''' </summary>
    Private _SummarySettings As SummaryPaneyKeyValueContainer
    ''' <summary>
    ''' Gets or sets the summary pane settings
    ''' </summary>
    Public Property SummarySettings As SummaryPaneyKeyValueContainer
        Get
            Return Me._SummarySettings
        End Get
        Set(value As SummaryPaneyKeyValueContainer)
            Me._SummarySettings = value
        End Set
    End Property
#End Region

#Region " Private Sub OnSettingsChanged() "

    Private Overloads Sub OnSettingsChanged()
        RaiseEvent SettingsChanged(Me, New EventArgs())
    End Sub
#End Region

#Region " Private Sub LoadSettings() "

    ''' <summary>
    ''' Assigning Checked raises CheckStateChanged when the state changes. The flag makes both
    ''' handlers skip, so opening the menu never writes back and never raises SettingsChanged.
    ''' </summary>
    Private Sub LoadSettings() Handles MyBase.DropDownOpening
        Me.loadingSettings = True
        Me.MnuSummaryShow.Checked = Me.SummarySettings.Visible
        Me.MnuSummaryGridlines.Checked = Me.SummarySettings.Gridlines
        Me.loadingSettings = False
    End Sub

#End Region

#Region " Private Sub MnuSummaryTabShow_CheckStateChanged(sender As Object, e As EventArgs) "

    ''' <summary>
    ''' CheckOnClick has already flipped the check. This copies the new state into Visible and
    ''' notifies listeners.
    ''' </summary>
    Private Sub MnuSummaryTabShow_CheckStateChanged(sender As Object, e As EventArgs) Handles MnuSummaryShow.CheckStateChanged
        If Me.loadingSettings = False Then
            Me.SummarySettings.Visible = Me.MnuSummaryShow.Checked
            OnSettingsChanged()
        End If
    End Sub

#End Region

#Region " Private Sub MnuSummaryTabGridlines_CheckStateChanged(sender As Object, e As EventArgs) "

    ''' <summary>
    ''' Works like the show handler, but writes the check state into Gridlines.
    ''' </summary>
    Private Sub MnuSummaryTabGridlines_CheckStateChanged(sender As Object, e As EventArgs) Handles MnuSummaryGridlines.CheckStateChanged
        If Me.loadingSettings = False Then
            Me.SummarySettings.Gridlines = Me.MnuSummaryGridlines.Checked
            OnSettingsChanged()
        End If
    End Sub

#End Region

End Class
