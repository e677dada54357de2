Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewDatabaseViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNewDatabaseViewer))
        Me.StaMain = New StatusStrip()
        Me.ClnImage = New XPTable.Models.ImageColumn()
        Me.ClnName = New XPTable.Models.TextColumn()
        Me.GbxTemplates = New GroupBox()
        Me.CntTemplateList = New TemplateList()
        Me.GbxDatabaseInformation = New GroupBox()
        Me.TlpInfo = New TableLayoutPanel()
        Me.TxtAdministrator = New TextBox()
        Me.LblName = New Label()
        Me.LblDescription = New Label()
        Me.LblAdministrator = New Label()
        Me.TxtName = New TextBox()
        Me.PanDescription = New Panel()
        Me.TxtDescription = New TextBox()
        Me.BtnCancel = New Button()
        Me.BtnCreateDatabase = New Button()
        Me.TlpMain = New TableLayoutPanel()
        Me.GbxDatabaseType = New GroupBox()
        Me.CntDatabaseTypeList = New DatabaseTypeList()
        Me.FlpButtons = New FlowLayoutPanel()
        Me.ChkCreateDesktopShortcut = New CheckBox()
        Me.GbxTemplates.SuspendLayout()
        Me.GbxDatabaseInformation.SuspendLayout()
        Me.TlpInfo.SuspendLayout()
        Me.PanDescription.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.GbxDatabaseType.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'StaMain
        '
        Me.StaMain.ImageScalingSize = New Size(20, 20)
        resources.ApplyResources(Me.StaMain, "StaMain")
        Me.StaMain.Name = "StaMain"
        Me.StaMain.RenderMode = ToolStripRenderMode.ManagerRenderMode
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
        Me.CntTemplateList.ShowBlankTemplate = False
        '
        'GbxDatabaseInformation
        '
        Me.GbxDatabaseInformation.Controls.Add(Me.TlpInfo)
        resources.ApplyResources(Me.GbxDatabaseInformation, "GbxDatabaseInformation")
        Me.GbxDatabaseInformation.Name = "GbxDatabaseInformation"
        Me.GbxDatabaseInformation.TabStop = False
        '
        'TlpInfo
        '
        resources.ApplyResources(Me.TlpInfo, "TlpInfo")
        Me.TlpInfo.Controls.Add(Me.TxtAdministrator, 1, 2)
        Me.TlpInfo.Controls.Add(Me.LblName, 0, 0)
        Me.TlpInfo.Controls.Add(Me.LblDescription, 0, 1)
        Me.TlpInfo.Controls.Add(Me.LblAdministrator, 0, 2)
        Me.TlpInfo.Controls.Add(Me.TxtName, 1, 0)
        Me.TlpInfo.Controls.Add(Me.PanDescription, 1, 1)
        Me.TlpInfo.Name = "TlpInfo"
        '
        'TxtAdministrator
        '
        Me.TxtAdministrator.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtAdministrator, "TxtAdministrator")
        Me.TxtAdministrator.Name = "TxtAdministrator"
        '
        'LblName
        '
        resources.ApplyResources(Me.LblName, "LblName")
        Me.LblName.Name = "LblName"
        '
        'LblDescription
        '
        resources.ApplyResources(Me.LblDescription, "LblDescription")
        Me.LblDescription.Name = "LblDescription"
        '
        'LblAdministrator
        '
        resources.ApplyResources(Me.LblAdministrator, "LblAdministrator")
        Me.LblAdministrator.Name = "LblAdministrator"
        '
        'TxtName
        '
        Me.TxtName.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtName, "TxtName")
        Me.TxtName.Name = "TxtName"
        '
        'PanDescription
        '
        Me.PanDescription.Controls.Add(Me.TxtDescription)
        resources.ApplyResources(Me.PanDescription, "PanDescription")
        Me.PanDescription.Name = "PanDescription"
        '
        'TxtDescription
        '
        Me.TxtDescription.BorderStyle = BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtDescription, "TxtDescription")
        Me.TxtDescription.Name = "TxtDescription"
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
        Me.TlpMain.Controls.Add(Me.GbxDatabaseType, 0, 1)
        Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 3)
        Me.TlpMain.Controls.Add(Me.GbxTemplates, 0, 0)
        Me.TlpMain.Controls.Add(Me.GbxDatabaseInformation, 0, 2)
        Me.TlpMain.Name = "TlpMain"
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
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnCreateDatabase)
        Me.FlpButtons.Controls.Add(Me.ChkCreateDesktopShortcut)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'ChkCreateDesktopShortcut
        '
        resources.ApplyResources(Me.ChkCreateDesktopShortcut, "ChkCreateDesktopShortcut")
        Me.ChkCreateDesktopShortcut.Checked = True
        Me.ChkCreateDesktopShortcut.CheckState = CheckState.Checked
        Me.ChkCreateDesktopShortcut.Name = "ChkCreateDesktopShortcut"
        Me.ChkCreateDesktopShortcut.UseVisualStyleBackColor = True
        '
        'FrmNewDatabaseViewer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaMain)
        Me.KeyPreview = True
        Me.Name = "FrmNewDatabaseViewer"
        Me.GbxTemplates.ResumeLayout(False)
        Me.GbxDatabaseInformation.ResumeLayout(False)
        Me.TlpInfo.ResumeLayout(False)
        Me.TlpInfo.PerformLayout()
        Me.PanDescription.ResumeLayout(False)
        Me.PanDescription.PerformLayout()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.GbxDatabaseType.ResumeLayout(False)
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StaMain As StatusStrip
    Friend WithEvents ClnImage As XPTable.Models.ImageColumn
    Friend WithEvents ClnName As XPTable.Models.TextColumn
    Friend WithEvents GbxTemplates As GroupBox
    Friend WithEvents GbxDatabaseInformation As GroupBox
    Friend WithEvents TlpInfo As TableLayoutPanel
    Friend WithEvents TxtAdministrator As TextBox
    Friend WithEvents LblName As Label
    Friend WithEvents LblDescription As Label
    Friend WithEvents LblAdministrator As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents BtnCancel As Button
    Friend WithEvents BtnCreateDatabase As Button
    Friend WithEvents CntTemplateList As TemplateList
    Friend WithEvents PanDescription As Panel
    Friend WithEvents TxtDescription As TextBox
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents ChkCreateDesktopShortcut As CheckBox
    Friend WithEvents GbxDatabaseType As GroupBox
    Friend WithEvents CntDatabaseTypeList As DatabaseTypeList
End Class
