<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntConfigureSummary
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntSummaryTree = New LanviRio.UI.Editor.CntSummaryTree()
        Me.CntDynamicEditor = New LanviRio.UI.Editor.CntDynamicEditor()
        Me.SuspendLayout()
        '
        'CntSummaryTree
        '
        Me.CntSummaryTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.CntSummaryTree.DynamicEditor = Me.CntDynamicEditor
        Me.CntSummaryTree.Location = New System.Drawing.Point(0, 0)
        Me.CntSummaryTree.ManifestMutable = Nothing
        Me.CntSummaryTree.Name = "CntSummaryTree"
        Me.CntSummaryTree.Size = New System.Drawing.Size(526, 681)
        Me.CntSummaryTree.TabIndex = 0
        '
        'CntDynamicEditor
        '
        Me.CntDynamicEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntDynamicEditor.EditObject = Nothing
        Me.CntDynamicEditor.Location = New System.Drawing.Point(526, 0)
        Me.CntDynamicEditor.ManifestEditor = Nothing
        Me.CntDynamicEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CntDynamicEditor.Name = "CntDynamicEditor"
        Me.CntDynamicEditor.Size = New System.Drawing.Size(408, 681)
        Me.CntDynamicEditor.TabIndex = 1
        '
        'CntConfigureSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntDynamicEditor)
        Me.Controls.Add(Me.CntSummaryTree)
        Me.Name = "CntConfigureSummary"
        Me.Size = New System.Drawing.Size(934, 681)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CntSummaryTree As LanviRio.UI.Editor.CntSummaryTree
    Friend WithEvents CntDynamicEditor As LanviRio.UI.Editor.CntDynamicEditor

End Class
