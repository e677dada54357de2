<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewDatabaseEditor
    Inherits System.Windows.Forms.Form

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
		Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmNewDatabaseEditor))
		Me.StaMain = New System.Windows.Forms.StatusStrip()
		Me.ClnImage = New XPTable.Models.ImageColumn()
		Me.ClnName = New XPTable.Models.TextColumn()
		Me.GbxTemplates = New System.Windows.Forms.GroupBox()
		Me.CntTemplateList = New LanviRio.UI.Components.TemplateList()
		Me.BtnCancel = New System.Windows.Forms.Button()
		Me.BtnCreateDatabase = New System.Windows.Forms.Button()
		Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
		Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
		Me.GbxDatabaseType = New System.Windows.Forms.GroupBox()
		Me.CntDatabaseTypeList = New LanviRio.UI.Components.DatabaseTypeList()
		Me.GbxTemplates.SuspendLayout()
		Me.TlpMain.SuspendLayout()
		Me.FlpButtons.SuspendLayout()
		Me.GbxDatabaseType.SuspendLayout()
		Me.SuspendLayout()
		'
		'StaMain
		'
		Me.StaMain.ImageScalingSize = New System.Drawing.Size(20, 20)
		resources.ApplyResources(Me.StaMain, "StaMain")
		Me.StaMain.Name = "StaMain"
		Me.StaMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
		'
		'ClnImage
		'
		Me.ClnImage.IsTextTrimmed = False
		resources.ApplyResources(Me.ClnImage, "ClnImage")
		'
		'ClnName
		'
		Me.ClnName.Editable = False
		Me.ClnName.IsTextTrimmed = False
		resources.ApplyResources(Me.ClnName, "ClnName")
		'
		'GbxTemplates
		'
		Me.GbxTemplates.Controls.Add(Me.CntTemplateList)
		resources.ApplyResources(Me.GbxTemplates, "GbxTemplates")
		Me.GbxTemplates.Name = "GbxTemplates"
		Me.GbxTemplates.TabStop = False
		'
		'CntTemplateList
		'
		resources.ApplyResources(Me.CntTemplateList, "CntTemplateList")
		Me.CntTemplateList.Name = "CntTemplateList"
		Me.CntTemplateList.ShowBlankTemplate = True
		'
		'BtnCancel
		'
		resources.ApplyResources(Me.BtnCancel, "BtnCancel")
		Me.BtnCancel.Name = "BtnCancel"
		Me.BtnCancel.UseVisualStyleBackColor = True
		'
		'BtnCreateDatabase
		'
		resources.ApplyResources(Me.BtnCreateDatabase, "BtnCreateDatabase")
		Me.BtnCreateDatabase.Name = "BtnCreateDatabase"
		Me.BtnCreateDatabase.UseVisualStyleBackColor = True
		'
		'TlpMain
		'
		resources.ApplyResources(Me.TlpMain, "TlpMain")
		Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 2)
		Me.TlpMain.Controls.Add(Me.GbxTemplates, 0, 0)
		Me.TlpMain.Controls.Add(Me.GbxDatabaseType, 0, 1)
		Me.TlpMain.Name = "TlpMain"
		'
		'FlpButtons
		'
		resources.ApplyResources(Me.FlpButtons, "FlpButtons")
		Me.FlpButtons.Controls.Add(Me.BtnCancel)
		Me.FlpButtons.Controls.Add(Me.BtnCreateDatabase)
		Me.FlpButtons.Name = "FlpButtons"
		'
		'GbxDatabaseType
		'
		Me.GbxDatabaseType.Controls.Add(Me.CntDatabaseTypeList)
		resources.ApplyResources(Me.GbxDatabaseType, "GbxDatabaseType")
		Me.GbxDatabaseType.Name = "GbxDatabaseType"
		Me.GbxDatabaseType.TabStop = False
		'
		'CntDatabaseTypeList
		'
		resources.ApplyResources(Me.CntDatabaseTypeList, "CntDatabaseTypeList")
		Me.CntDatabaseTypeList.Name = "CntDatabaseTypeList"
		'
		'FrmNewDatabaseEditor
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.TlpMain)
		Me.Controls.Add(Me.StaMain)
		Me.KeyPreview = True
		Me.Name = "FrmNewDatabaseEditor"
		Me.GbxTemplates.ResumeLayout(False)
		Me.TlpMain.ResumeLayout(False)
		Me.TlpMain.PerformLayout()
		Me.FlpButtons.ResumeLayout(False)
		Me.FlpButtons.PerformLayout()
		Me.GbxDatabaseType.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents ClnImage As XPTable.Models.ImageColumn
    Friend WithEvents ClnName As XPTable.Models.TextColumn
	Friend WithEvents GbxTemplates As GroupBox
	Friend WithEvents BtnCancel As Button
	Friend WithEvents BtnCreateDatabase As Button
	Friend WithEvents CntTemplateList As TemplateList
	Friend WithEvents TlpMain As TableLayoutPanel
	Friend WithEvents FlpButtons As FlowLayoutPanel
	Friend WithEvents GbxDatabaseType As GroupBox
	Friend WithEvents CntDatabaseTypeList As DatabaseTypeList
End Class
