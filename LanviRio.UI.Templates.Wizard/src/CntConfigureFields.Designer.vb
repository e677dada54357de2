<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntConfigureFields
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
        Me.CntFieldsTree = New LanviRio.UI.Editor.CntFieldsTree()
        Me.CntDynamicEditor = New LanviRio.UI.Editor.CntDynamicEditor()
        Me.SuspendLayout()
        '
        'CntFieldsTree
        '
        Me.CntFieldsTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.CntFieldsTree.DynamicEditor = Me.CntDynamicEditor
        Me.CntFieldsTree.Location = New System.Drawing.Point(0, 0)
        Me.CntFieldsTree.ManifestMutable = Nothing
        Me.CntFieldsTree.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CntFieldsTree.Name = "CntFieldsTree"
        Me.CntFieldsTree.Size = New System.Drawing.Size(378, 674)
        Me.CntFieldsTree.TabIndex = 0
        '
        'CntDynamicEditor
        '
        Me.CntDynamicEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntDynamicEditor.EditObject = Nothing
        Me.CntDynamicEditor.Location = New System.Drawing.Point(378, 0)
        Me.CntDynamicEditor.ManifestEditor = Nothing
        Me.CntDynamicEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CntDynamicEditor.Name = "CntDynamicEditor"
        Me.CntDynamicEditor.Size = New System.Drawing.Size(591, 674)
        Me.CntDynamicEditor.TabIndex = 1
        '
        'CntConfigureFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntDynamicEditor)
        Me.Controls.Add(Me.CntFieldsTree)
        Me.Name = "CntConfigureFields"
        Me.Size = New System.Drawing.Size(969, 674)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CntFieldsTree As LanviRio.UI.Editor.CntFieldsTree
    Friend WithEvents CntDynamicEditor As LanviRio.UI.Editor.CntDynamicEditor

End Class
