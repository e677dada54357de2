Partial Class PanDebug
    Inherits PanBase

    Friend WithEvents TabDebug As System.Windows.Forms.TabControl
    Friend WithEvents TabDebugManifest As System.Windows.Forms.TabPage
    Friend WithEvents PrgManifest As System.Windows.Forms.PropertyGrid
    Friend WithEvents PrgEntityDefinition As System.Windows.Forms.PropertyGrid
    Friend WithEvents TabManifestRaw As System.Windows.Forms.TabPage
    Friend WithEvents RtbManifestXml As System.Windows.Forms.RichTextBox
    Friend WithEvents TabEntityDefinition As System.Windows.Forms.TabPage

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanDebug))
        Me.TabDebug = New System.Windows.Forms.TabControl
        Me.TabDebugManifest = New System.Windows.Forms.TabPage
        Me.PrgManifest = New System.Windows.Forms.PropertyGrid
        Me.TabEntityDefinition = New System.Windows.Forms.TabPage
        Me.PrgEntityDefinition = New System.Windows.Forms.PropertyGrid
        Me.TabManifestRaw = New System.Windows.Forms.TabPage
        Me.RtbManifestXml = New System.Windows.Forms.RichTextBox
        Me.TabDebug.SuspendLayout()
        Me.TabDebugManifest.SuspendLayout()
        Me.TabEntityDefinition.SuspendLayout()
        Me.TabManifestRaw.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabDebug
        '
        Me.TabDebug.Controls.Add(Me.TabDebugManifest)
        Me.TabDebug.Controls.Add(Me.TabEntityDefinition)
        Me.TabDebug.Controls.Add(Me.TabManifestRaw)
        resources.ApplyResources(Me.TabDebug, "TabDebug")
        Me.TabDebug.Name = "TabDebug"
        Me.TabDebug.SelectedIndex = 0
        '
        'TabDebugManifest
        '
        Me.TabDebugManifest.Controls.Add(Me.PrgManifest)
        resources.ApplyResources(Me.TabDebugManifest, "TabDebugManifest")
        Me.TabDebugManifest.Name = "TabDebugManifest"
        Me.TabDebugManifest.UseVisualStyleBackColor = True
        '
        'PrgManifest
        '
        resources.ApplyResources(Me.PrgManifest, "PrgManifest")
        Me.PrgManifest.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PrgManifest.Name = "PrgManifest"
        '
        'TabEntityDefinition
        '
        Me.TabEntityDefinition.Controls.Add(Me.PrgEntityDefinition)
        resources.ApplyResources(Me.TabEntityDefinition, "TabEntityDefinition")
        Me.TabEntityDefinition.Name = "TabEntityDefinition"
        Me.TabEntityDefinition.UseVisualStyleBackColor = True
        '
        'PrgEntityDefinition
        '
        resources.ApplyResources(Me.PrgEntityDefinition, "PrgEntityDefinition")
        Me.PrgEntityDefinition.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PrgEntityDefinition.Name = "PrgEntityDefinition"
        '
        'TabManifestRaw
        '
        Me.TabManifestRaw.Controls.Add(Me.RtbManifestXml)
        resources.ApplyResources(Me.TabManifestRaw, "TabManifestRaw")
        Me.TabManifestRaw.Name = "TabManifestRaw"
        Me.TabManifestRaw.UseVisualStyleBackColor = True
        '
        'RtbManifestXml
        '
        Me.RtbManifestXml.BackColor = System.Drawing.SystemColors.Info
        resources.ApplyResources(Me.RtbManifestXml, "RtbManifestXml")
        Me.RtbManifestXml.Name = "RtbManifestXml"
        Me.RtbManifestXml.ReadOnly = True
        '
        'PanDebug
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabDebug)
        Me.IconBitmap = CType(resources.GetObject("$this.IconBitmap"), System.Drawing.Bitmap)
        Me.Name = "PanDebug"
        Me.TabDebug.ResumeLayout(False)
        Me.TabDebugManifest.ResumeLayout(False)
        Me.TabEntityDefinition.ResumeLayout(False)
        Me.TabManifestRaw.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
