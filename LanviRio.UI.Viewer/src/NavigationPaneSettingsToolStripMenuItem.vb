Public Class NavigationPaneSettingsToolStripMenuItem
    Inherits ToolStripMenuItem

    Public Event SettingsChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Set while LoadSettings copies the stored value into the check item. The CheckStateChanged
    ''' that this triggers is then neither written back nor reported.
    ''' </summary>
    Private loadingSettings As Boolean


    Public Sub New()
        InitializeComponent()
    End Sub
    Public Property NavigationSettings As Settings.Viewer.Database.NavigationPanelKeyValueContainer

    Private Sub OnSettingsChanged()
        RaiseEvent SettingsChanged(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Runs on every drop-down opening, so the check mark follows NavigationSettings even if it
    ''' changed elsewhere. NavigationSettings must be assigned before the menu opens.
    ''' </summary>
    Private Sub LoadSettings() Handles MyBase.DropDownOpening
        'prevent graphic settings  recalculation
        loadingSettings = True

        MnuNavigationShow.Checked = NavigationSettings.Show

        loadingSettings = False
    End Sub


    ''' <summary>
    ''' CheckOnClick makes a click toggle Checked. The new value goes to NavigationSettings.Show and
    ''' then SettingsChanged is raised.
    ''' </summary>
    Private Sub MnuSummaryTabShow_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MnuNavigationShow.CheckStateChanged
        If Not loadingSettings Then
            NavigationSettings.Show = MnuNavigationShow.Checked

            OnSettingsChanged()
        End If
    End Sub
End Class
