Partial Class EntityListsToolStripMenuItem
    Inherits System.Windows.Forms.ToolStripMenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EntityListsToolStripMenuItem))
        Me.MnuCloseCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCloseAllButCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        '
        'MnuCloseCurrent
        '
        resources.ApplyResources(Me.MnuCloseCurrent, "MnuCloseCurrent")
        Me.MnuCloseCurrent.Name = "MnuCloseCurrent"
        '
        'MnuCloseAll
        '
        resources.ApplyResources(Me.MnuCloseAll, "MnuCloseAll")
        Me.MnuCloseAll.Name = "MnuCloseAll"
        '
        'MnuCloseAllButCurrent
        '
        Me.MnuCloseAllButCurrent.Name = "MnuCloseAllButCurrent"
        resources.ApplyResources(Me.MnuCloseAllButCurrent, "MnuCloseAllButCurrent")
        '
        'MnuSep1
        '
        Me.MnuSep1.Name = "MnuSep1"
        resources.ApplyResources(Me.MnuSep1, "MnuSep1")
        '
        'EntityListsToolStripMenuItem
        '
        Me.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCloseCurrent, Me.MnuCloseAll, Me.MnuCloseAllButCurrent, Me.MnuSep1})

    End Sub

    Friend WithEvents MnuCloseAll As ToolStripMenuItem
    Friend WithEvents MnuCloseAllButCurrent As ToolStripMenuItem
    Friend WithEvents MnuSep1 As ToolStripSeparator
    Friend WithEvents MnuCloseCurrent As ToolStripMenuItem
End Class
