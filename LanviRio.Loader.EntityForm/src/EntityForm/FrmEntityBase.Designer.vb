Namespace EntityForm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEntityBase
    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            TabMain.Visible = False
            For Each tabPage As TabPage In tabPages
                tabPage.Dispose()
            Next tabPage
            For Each tableLayoutPanel As TableLayoutPanel In tableLayoutPanels
                tableLayoutPanel.Dispose()
            Next tableLayoutPanel

            _Manifest = Nothing
            _entity = Nothing
            _EntityType = Nothing

            If actionsContextMenu IsNot Nothing Then actionsContextMenu.Dispose()
            If printContextMenu IsNot Nothing Then printContextMenu.Dispose()
            If exportContextMenu IsNot Nothing Then exportContextMenu.Dispose()
            actionsContextMenu = Nothing
            printContextMenu = Nothing
            exportContextMenu = Nothing

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmEntityBase))
        Me.TabMain = New UI.Components.TabControlEx()
        Me.TabMainTags = New TabPage()
        Me.CntTagEditor = New UI.Components.TagEditor()
        Me.TlbMain = New ToolStrip()
        Me.TlbMainNew = New ToolStripButton()
        Me.TlbMainClone = New ToolStripButton()
        Me.TlbMainSep2 = New ToolStripSeparator()
        Me.TlbMainSaveClose = New ToolStripButton()
        Me.TlbMainSave = New ToolStripButton()
        Me.TlbMainSep3 = New ToolStripSeparator()
        Me.TlbMainDelete = New ToolStripButton()
        Me.TlbMainSep1 = New ToolStripSeparator()
        Me.TlbMainRefresh = New ToolStripButton()
        Me.TlbMainSep4 = New ToolStripSeparator()
        Me.TlbMainExport = New UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx()
        Me.TlbMainPrint = New UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx()
        Me.TlbMainClipboard = New UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx()
        Me.TlbMainActions = New UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx()
        Me.StaMain = New StatusStrip()
        Me.StaMainSep = New ToolStripStatusLabel()
        Me.StaMainModified = New ToolStripStatusLabel()
        Me.StaMainIsDirty = New ToolStripStatusLabel()
        Me.TabMain.SuspendLayout()
        Me.TabMainTags.SuspendLayout()
        Me.TlbMain.SuspendLayout()
        Me.StaMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabMain
        '
        Me.TabMain.Controls.Add(Me.TabMainTags)
        resources.ApplyResources(Me.TabMain, "TabMain")
        Me.TabMain.Name = "TabMain"
        Me.TabMain.SelectedIndex = 0
        '
        'TabMainTags
        '
        Me.TabMainTags.BackColor = Color.Transparent
        Me.TabMainTags.Controls.Add(Me.CntTagEditor)
        resources.ApplyResources(Me.TabMainTags, "TabMainTags")
        Me.TabMainTags.Name = "TabMainTags"
        '
        'CntTagEditor
        '
        Me.CntTagEditor.BackColor = SystemColors.Window
        resources.ApplyResources(Me.CntTagEditor, "CntTagEditor")
        Me.CntTagEditor.Manifest = Nothing
        Me.CntTagEditor.Name = "CntTagEditor"
        Me.CntTagEditor.ShowAddNewTagControls = True
        Me.CntTagEditor.Tags = Nothing
        '
        'TlbMain
        '
        Me.TlbMain.ImageScalingSize = New Size(20, 20)
        Me.TlbMain.Items.AddRange(New ToolStripItem() {Me.TlbMainNew, Me.TlbMainClone, Me.TlbMainSep2, Me.TlbMainSaveClose, Me.TlbMainSave, Me.TlbMainSep3, Me.TlbMainDelete, Me.TlbMainSep1, Me.TlbMainRefresh, Me.TlbMainSep4, Me.TlbMainExport, Me.TlbMainPrint, Me.TlbMainClipboard, Me.TlbMainActions})
        resources.ApplyResources(Me.TlbMain, "TlbMain")
        Me.TlbMain.Name = "TlbMain"
        '
        'TlbMainNew
        '
        resources.ApplyResources(Me.TlbMainNew, "TlbMainNew")
        Me.TlbMainNew.Name = "TlbMainNew"
        '
        'TlbMainClone
        '
        resources.ApplyResources(Me.TlbMainClone, "TlbMainClone")
        Me.TlbMainClone.Name = "TlbMainClone"
        '
        'TlbMainSep2
        '
        Me.TlbMainSep2.Name = "TlbMainSep2"
        resources.ApplyResources(Me.TlbMainSep2, "TlbMainSep2")
        '
        'TlbMainSaveClose
        '
        resources.ApplyResources(Me.TlbMainSaveClose, "TlbMainSaveClose")
        Me.TlbMainSaveClose.Name = "TlbMainSaveClose"
        '
        'TlbMainSave
        '
        resources.ApplyResources(Me.TlbMainSave, "TlbMainSave")
        Me.TlbMainSave.Name = "TlbMainSave"
        '
        'TlbMainSep3
        '
        Me.TlbMainSep3.Name = "TlbMainSep3"
        resources.ApplyResources(Me.TlbMainSep3, "TlbMainSep3")
        '
        'TlbMainDelete
        '
        resources.ApplyResources(Me.TlbMainDelete, "TlbMainDelete")
        Me.TlbMainDelete.Name = "TlbMainDelete"
        '
        'TlbMainSep1
        '
        Me.TlbMainSep1.Name = "TlbMainSep1"
        resources.ApplyResources(Me.TlbMainSep1, "TlbMainSep1")
        '
        'TlbMainRefresh
        '
        resources.ApplyResources(Me.TlbMainRefresh, "TlbMainRefresh")
        Me.TlbMainRefresh.Name = "TlbMainRefresh"
        '
        'TlbMainSep4
        '
        Me.TlbMainSep4.Name = "TlbMainSep4"
        resources.ApplyResources(Me.TlbMainSep4, "TlbMainSep4")
        '
        'TlbMainExport
        '
        resources.ApplyResources(Me.TlbMainExport, "TlbMainExport")
        Me.TlbMainExport.Name = "TlbMainExport"
        '
        'TlbMainPrint
        '
        resources.ApplyResources(Me.TlbMainPrint, "TlbMainPrint")
        Me.TlbMainPrint.Name = "TlbMainPrint"
        '
        'TlbMainClipboard
        '
        resources.ApplyResources(Me.TlbMainClipboard, "TlbMainClipboard")
        Me.TlbMainClipboard.Name = "TlbMainClipboard"
        '
        'TlbMainActions
        '
        resources.ApplyResources(Me.TlbMainActions, "TlbMainActions")
        Me.TlbMainActions.Name = "TlbMainActions"
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New Size(20, 20)
        Me.StaMain.Items.AddRange(New ToolStripItem() {Me.StaMainSep, Me.StaMainModified, Me.StaMainIsDirty})
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
        Me.StaMain.ShowItemToolTips = True
        '
        'StaMainSep
        '
        Me.StaMainSep.Name = "StaMainSep"
        resources.ApplyResources(Me.StaMainSep, "StaMainSep")
        Me.StaMainSep.Spring = True
        '
        'StaMainModified
        '
        resources.ApplyResources(Me.StaMainModified, "StaMainModified")
        Me.StaMainModified.Name = "StaMainModified"
        '
        'StaMainIsDirty
        '
        resources.ApplyResources(Me.StaMainIsDirty, "StaMainIsDirty")
        Me.StaMainIsDirty.Name = "StaMainIsDirty"
        '
        'FrmEntityBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(Me.TabMain)
        Me.Controls.Add(Me.StaMain)
        Me.Controls.Add(Me.TlbMain)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "FrmEntityBase"
        Me.TabMain.ResumeLayout(False)
        Me.TabMainTags.ResumeLayout(False)
        Me.TlbMain.ResumeLayout(False)
        Me.TlbMain.PerformLayout()
        Me.StaMain.ResumeLayout(False)
        Me.StaMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabMain As UI.Components.TabControlEx
    Friend WithEvents TlbMain As ToolStrip
    Friend WithEvents TlbMainNew As ToolStripButton
    Friend WithEvents TlbMainSaveClose As ToolStripButton
    Friend WithEvents TlbMainClone As ToolStripButton
    Friend WithEvents TlbMainSave As ToolStripButton
    Friend WithEvents TlbMainDelete As ToolStripButton
    Friend WithEvents TlbMainSep1 As ToolStripSeparator
    Friend WithEvents TlbMainRefresh As ToolStripButton
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents StaMainSep As ToolStripStatusLabel
    Friend WithEvents StaMainIsDirty As ToolStripStatusLabel
    Friend WithEvents TlbMainSep2 As ToolStripSeparator
    Friend WithEvents TlbMainSep3 As ToolStripSeparator
    Friend WithEvents StaMainModified As ToolStripStatusLabel
    Friend WithEvents TabMainTags As TabPage
    Friend WithEvents CntTagEditor As UI.Components.TagEditor
    Friend WithEvents TlbMainSep4 As ToolStripSeparator
    Friend WithEvents TlbMainActions As UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
    Friend WithEvents TlbMainPrint As UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
    Friend WithEvents TlbMainExport As UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
    Friend WithEvents TlbMainClipboard As UI.Components.Controls.ExtendedBasis.ToolStripDropDownButtonEx
End Class
End Namespace
