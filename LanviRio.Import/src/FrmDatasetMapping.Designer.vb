<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDatasetMapping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatasetMapping))
        SpcMain = New SplitContainer()
        TlpMain = New TableLayoutPanel()
        CntValidationResult = New LanviRio.UI.Components.ValidationResultList()
        StaMain = New StatusStrip()
        StaSep1 = New ToolStripStatusLabel()
        StaMainCulture = New ToolStripStatusLabel()
        StaMainRecords = New ToolStripStatusLabel()
        miniToolStrip = New ToolStrip()
        CType(SpcMain, ComponentModel.ISupportInitialize).BeginInit()
        SpcMain.Panel1.SuspendLayout()
        SpcMain.Panel2.SuspendLayout()
        SpcMain.SuspendLayout()
        StaMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' SpcMain
        ' 
        resources.ApplyResources(SpcMain, "SpcMain")
        SpcMain.Name = "SpcMain"
        ' 
        ' SpcMain.Panel1
        ' 
        SpcMain.Panel1.Controls.Add(TlpMain)
        ' 
        ' SpcMain.Panel2
        ' 
        SpcMain.Panel2.Controls.Add(CntValidationResult)
        SpcMain.Panel2.Controls.Add(StaMain)
        ' 
        ' TlpMain
        ' 
        resources.ApplyResources(TlpMain, "TlpMain")
        TlpMain.Name = "TlpMain"
        ' 
        ' CntValidationResult
        ' 
        resources.ApplyResources(CntValidationResult, "CntValidationResult")
        CntValidationResult.Name = "CntValidationResult"
        CntValidationResult.ShowErrors = True
        CntValidationResult.ShowMessages = True
        CntValidationResult.ShowObjectColumn = False
        CntValidationResult.ShowWarnings = True
        CntValidationResult.ValidationResult = Nothing
        ' 
        ' StaMain
        ' 
        StaMain.ImageScalingSize = New Size(20, 20)
        StaMain.Items.AddRange(New ToolStripItem() {StaSep1, StaMainCulture, StaMainRecords})
        resources.ApplyResources(StaMain, "StaMain")
        StaMain.Name = "StaMain"
        StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ' 
        ' StaSep1
        ' 
        StaSep1.Name = "StaSep1"
        resources.ApplyResources(StaSep1, "StaSep1")
        StaSep1.Spring = True
        ' 
        ' StaMainCulture
        ' 
        resources.ApplyResources(StaMainCulture, "StaMainCulture")
        StaMainCulture.Name = "StaMainCulture"
        ' 
        ' StaMainRecords
        ' 
        resources.ApplyResources(StaMainRecords, "StaMainRecords")
        StaMainRecords.Name = "StaMainRecords"
        ' 
        ' miniToolStrip
        ' 
        resources.ApplyResources(miniToolStrip, "miniToolStrip")
        miniToolStrip.AccessibleRole = AccessibleRole.ButtonDropDown
        miniToolStrip.CanOverflow = False
        miniToolStrip.GripStyle = ToolStripGripStyle.Hidden
        miniToolStrip.ImageScalingSize = New Size(20, 20)
        miniToolStrip.Name = "miniToolStrip"
        ' 
        ' FrmDatasetMapping
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(SpcMain)
        Name = "FrmDatasetMapping"
        SpcMain.Panel1.ResumeLayout(False)
        SpcMain.Panel2.ResumeLayout(False)
        SpcMain.Panel2.PerformLayout()
        CType(SpcMain, ComponentModel.ISupportInitialize).EndInit()
        SpcMain.ResumeLayout(False)
        StaMain.ResumeLayout(False)
        StaMain.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents SpcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents CntValidationResult As UI.Components.ValidationResultList
    Friend WithEvents TlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents miniToolStrip As ToolStrip
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents StaSep1 As ToolStripStatusLabel
    Friend WithEvents StaMainRecords As ToolStripStatusLabel
    Friend WithEvents StaMainCulture As ToolStripStatusLabel
End Class
