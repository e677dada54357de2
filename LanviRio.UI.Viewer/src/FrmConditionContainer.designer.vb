<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConditionContainer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmConditionContainer))
        Me.CntConditionManager = New LanviRio.UI.Viewer.ConditionManager()
        Me.SuspendLayout()
        '
        'CntConditionManager
        '
        Me.CntConditionManager.ConditionContainer = Nothing
        Me.CntConditionManager.ConditionsReadOnly = False
        resources.ApplyResources(Me.CntConditionManager, "CntConditionManager")
        Me.CntConditionManager.Manifest = Nothing
        Me.CntConditionManager.Name = "CntConditionManager"
        '
        'FrmConditionContainer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CntConditionManager)
        Me.Name = "FrmConditionContainer"
        Me.Controls.SetChildIndex(Me.CntConditionManager, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CntConditionManager As LanviRio.UI.Viewer.ConditionManager


End Class
