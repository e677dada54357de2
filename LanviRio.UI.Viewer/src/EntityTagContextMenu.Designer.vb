Partial Class EntityTagContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    Friend WithEvents CmsAddTags As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CmsClearAllTags As System.Windows.Forms.ToolStripMenuItem

#Region "Disposal"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing Then
            For Each item In dynamicItems
                RemoveHandler item.Click, AddressOf DeleteTag

            Next
            _Manifest = Nothing
            _entities = Nothing
        End If
    End Sub

#End Region

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EntityTagContextMenu))
        Me.CmsAddTags = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.CmsClearAllTags = New System.Windows.Forms.ToolStripMenuItem
        Me.CmsSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.SuspendLayout()
        '
        'CmsAddTags
        '
        resources.ApplyResources(Me.CmsAddTags, "CmsAddTags")
        Me.CmsAddTags.Name = "CmsAddTags"
        '
        'CmsSep1
        '
        Me.CmsSep1.Name = "CmsSep1"
        resources.ApplyResources(Me.CmsSep1, "CmsSep1")
        '
        'CmsClearAllTags
        '
        resources.ApplyResources(Me.CmsClearAllTags, "CmsClearAllTags")
        Me.CmsClearAllTags.Name = "CmsClearAllTags"
        '
        'CmsSep2
        '
        Me.CmsSep2.Name = "CmsSep2"
        resources.ApplyResources(Me.CmsSep2, "CmsSep2")
        '
        'EntityTagContextMenu
        '
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CmsAddTags, Me.CmsSep1, Me.CmsClearAllTags, Me.CmsSep2})
        resources.ApplyResources(Me, "$this")
        Me.ResumeLayout(False)

    End Sub

End Class
