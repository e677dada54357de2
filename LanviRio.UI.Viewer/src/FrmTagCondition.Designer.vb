#Region " Using directives "

Imports LanviRio.Common.Language

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTagCondition
    Inherits FrmBaseCondition

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTagCondition))
        Me.CntConditionEditor = New LanviRio.UI.Viewer.TagConditionEditor
        Me.SuspendLayout()
        '
        'CntConditionEditor
        '
        resources.ApplyResources(Me.CntConditionEditor, "CntConditionEditor")
        Me.CntConditionEditor.Manifest = Nothing
        Me.CntConditionEditor.Name = "CntConditionEditor"
        Me.CntConditionEditor.TagProperty = Nothing
        '
        'FrmTagCondition
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntConditionEditor)
        Me.Name = "FrmTagCondition"
        Me.ShowOnlineHelpButton = True
        Me.Controls.SetChildIndex(Me.CntConditionEditor, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntConditionEditor As TagConditionEditor
End Class
