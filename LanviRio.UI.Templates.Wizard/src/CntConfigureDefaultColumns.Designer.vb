<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CntConfigureDefaultColumns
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
        Me.CntDynamicEditor = New LanviRio.UI.Editor.CntDynamicEditor()
        Me.SuspendLayout()
        '
        'CntDynamicEditor
        '
        Me.CntDynamicEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntDynamicEditor.EditObject = Nothing
        Me.CntDynamicEditor.Location = New System.Drawing.Point(0, 0)
        Me.CntDynamicEditor.ManifestEditor = Nothing
        Me.CntDynamicEditor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CntDynamicEditor.Name = "CntDynamicEditor"
        Me.CntDynamicEditor.Size = New System.Drawing.Size(814, 696)
        Me.CntDynamicEditor.TabIndex = 0
        '
        'CntConfigureDefaultColumns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntDynamicEditor)
        Me.Name = "CntConfigureDefaultColumns"
        Me.Size = New System.Drawing.Size(814, 696)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntDynamicEditor As LanviRio.UI.Editor.CntDynamicEditor
End Class
