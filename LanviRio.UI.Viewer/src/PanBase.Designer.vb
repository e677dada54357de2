Imports System.Windows.Forms
Imports WeifenLuo.WinFormsUI.Docking

Partial Class PanBase
    Inherits DockContent

    Friend WithEvents CmsHeader As ContextMenuStrip
    Private components As System.ComponentModel.IContainer
    Friend WithEvents CmsHeaderClose As ToolStripMenuItem
    Friend WithEvents CmsHeaderCloseAll As ToolStripMenuItem
    Friend WithEvents CmsHeaderCloseAllButThis As ToolStripMenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanBase))
        Me.CmsHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CmsHeaderClose = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsHeaderCloseAll = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsHeaderCloseAllButThis = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmsHeader
        '
        Me.CmsHeader.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.CmsHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsHeaderClose, Me.CmsHeaderCloseAll, Me.CmsHeaderCloseAllButThis})
        Me.CmsHeader.Name = "CmsHeader"
        resources.ApplyResources(Me.CmsHeader, "CmsHeader")
        '
        'CmsHeaderClose
        '
        resources.ApplyResources(Me.CmsHeaderClose, "CmsHeaderClose")
        Me.CmsHeaderClose.Name = "CmsHeaderClose"
        '
        'CmsHeaderCloseAll
        '
        resources.ApplyResources(Me.CmsHeaderCloseAll, "CmsHeaderCloseAll")
        Me.CmsHeaderCloseAll.Name = "CmsHeaderCloseAll"
        '
        'CmsHeaderCloseAllButThis
        '
        Me.CmsHeaderCloseAllButThis.Name = "CmsHeaderCloseAllButThis"
        resources.ApplyResources(Me.CmsHeaderCloseAllButThis, "CmsHeaderCloseAllButThis")
        '
        'PanBase
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "PanBase"
        Me.TabPageContextMenuStrip = Me.CmsHeader
        Me.CmsHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            ' Dispose managed resources.
            RemoveHandler CmsHeaderClose.Click, AddressOf CmsHeaderClose_Click
            RemoveHandler CmsHeaderCloseAll.Click, AddressOf CmsHeaderCloseAll_Click
            RemoveHandler CmsHeaderCloseAllButThis.Click, AddressOf CmsHeaderCloseAllButThis_Click
            PanelPoolManager = Nothing

            CmsHeader.Items.Clear()
            MyBase.TabPageContextMenuStrip = Nothing
            _TabPageContextMenuStripAddition = Nothing
            If components IsNot Nothing Then components.Dispose()
        End If
    End Sub
End Class
