Partial Class NavigationPaneSettingsToolStripMenuItem
    Inherits System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents MnuNavigationShow As System.Windows.Forms.ToolStripMenuItem

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NavigationPaneSettingsToolStripMenuItem))
        Me.MnuNavigationShow = New System.Windows.Forms.ToolStripMenuItem
        '
        'MnuNavigationShow
        '
        Me.MnuNavigationShow.CheckOnClick = True
        Me.MnuNavigationShow.Name = "MnuNavigationShow"
        resources.ApplyResources(Me.MnuNavigationShow, "MnuNavigationShow")
        '
        'NavigationPaneSettingsToolStripMenuItem
        '
        Me.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNavigationShow})

    End Sub
End Class
