<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEntityFilterProperties
    Inherits FrmEntityFilterPropertiesNonVisual

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEntityFilterProperties))
        Me.TabMainGeneral = New System.Windows.Forms.TabPage
        Me.CntGeneral = New LanviRio.UI.Viewer.UserControls.Edit.GroupGeneralEditor
        Me.TabMainConditions = New System.Windows.Forms.TabPage
        Me.CntConditionManager = New LanviRio.UI.Viewer.ConditionManager
        Me.TabMainView = New System.Windows.Forms.TabPage
        Me.CntColumnEditor = New LanviRio.UI.Components.ColumnEditor
        Me.TabMain.SuspendLayout()
        Me.TabMainGeneral.SuspendLayout()
        Me.TabMainConditions.SuspendLayout()
        Me.TabMainView.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.TabMainGeneral)
        Me.TabMain.Controls.Add(Me.TabMainView)
        Me.TabMain.Controls.Add(Me.TabMainConditions)
        resources.ApplyResources(Me.TabMain, "TabMain")
        '
        'TabMainGeneral
        '
        Me.TabMainGeneral.BackColor = System.Drawing.SystemColors.Window
        Me.TabMainGeneral.Controls.Add(Me.CntGeneral)
        resources.ApplyResources(Me.TabMainGeneral, "TabMainGeneral")
        Me.TabMainGeneral.Name = "TabMainGeneral"
        '
        'CntGeneral
        '
        resources.ApplyResources(Me.CntGeneral, "CntGeneral")
        Me.CntGeneral.Filter = Nothing
        Me.CntGeneral.Name = "CntGeneral"
        '
        'TabMainConditions
        '
        Me.TabMainConditions.BackColor = System.Drawing.SystemColors.Window
        Me.TabMainConditions.Controls.Add(Me.CntConditionManager)
        resources.ApplyResources(Me.TabMainConditions, "TabMainConditions")
        Me.TabMainConditions.Name = "TabMainConditions"
        '
        'CntConditionManager
        '
        Me.CntConditionManager.ConditionContainer = Nothing
        Me.CntConditionManager.ConditionsReadOnly = False
        resources.ApplyResources(Me.CntConditionManager, "CntConditionManager")
        Me.CntConditionManager.Manifest = Nothing
        Me.CntConditionManager.Name = "CntConditionManager"
        '
        'TabMainView
        '
        Me.TabMainView.BackColor = System.Drawing.SystemColors.Window
        Me.TabMainView.Controls.Add(Me.CntColumnEditor)
        resources.ApplyResources(Me.TabMainView, "TabMainView")
        Me.TabMainView.Name = "TabMainView"
        '
        'CntColumnEditor
        '
        Me.CntColumnEditor.Columns = Nothing
        resources.ApplyResources(Me.CntColumnEditor, "CntColumnEditor")
        Me.CntColumnEditor.Manifest = Nothing
        Me.CntColumnEditor.Name = "CntColumnEditor"
        '
        'FrmEntityFilterProperties
        '
        Me.AllowClone = False
        Me.AllowDelete = False
        Me.AllowNew = False
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FrmEntityFilterProperties"
        Me.TabMain.ResumeLayout(False)
        Me.TabMainGeneral.ResumeLayout(False)
        Me.TabMainConditions.ResumeLayout(False)
        Me.TabMainView.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabMainGeneral As System.Windows.Forms.TabPage
    Friend WithEvents CntGeneral As UserControls.Edit.GroupGeneralEditor
    Friend WithEvents TabMainConditions As System.Windows.Forms.TabPage
    Friend WithEvents CntConditionManager As ConditionManager
    Friend WithEvents TabMainView As System.Windows.Forms.TabPage
    Friend WithEvents CntColumnEditor As LanviRio.UI.Components.ColumnEditor
End Class
