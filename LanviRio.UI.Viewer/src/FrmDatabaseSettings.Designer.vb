<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatabaseSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatabaseSettings))
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.TabSettings = New LanviRio.UI.Components.TabControlEx()
        Me.TabSettingsInfo = New System.Windows.Forms.TabPage()
        Me.GbxGeneral = New System.Windows.Forms.GroupBox()
        Me.TlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtInfoId = New System.Windows.Forms.TextBox()
        Me.LblInfoId = New System.Windows.Forms.Label()
        Me.LblMessageInfoFromManifest = New System.Windows.Forms.Label()
        Me.LblMessageInfoChangedRequireReload = New System.Windows.Forms.Label()
        Me.TxtInfoAdministrator = New System.Windows.Forms.TextBox()
        Me.LblInfoAdministrator = New System.Windows.Forms.Label()
        Me.TxtInfoDescription = New System.Windows.Forms.TextBox()
        Me.LblInfoDescription = New System.Windows.Forms.Label()
        Me.LblInfoName = New System.Windows.Forms.Label()
        Me.TxtInfoName = New System.Windows.Forms.TextBox()
        Me.PicGeneral = New System.Windows.Forms.PictureBox()
        Me.TabBackups = New System.Windows.Forms.TabPage()
        Me.GbxBackups = New System.Windows.Forms.GroupBox()
        Me.TlpBackups = New System.Windows.Forms.TableLayoutPanel()
        Me.ChkNotifyExcessiveBackups = New System.Windows.Forms.CheckBox()
        Me.LblNotifyExcessiveBackups = New System.Windows.Forms.Label()
        Me.LblAutoBackup = New System.Windows.Forms.Label()
        Me.ChkAutoBackup = New System.Windows.Forms.CheckBox()
        Me.PicBackup = New System.Windows.Forms.PictureBox()
        Me.StaSettings = New System.Windows.Forms.StatusStrip()
        Me.StaSettingsSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaSettingsIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabSettings.SuspendLayout()
        Me.TabSettingsInfo.SuspendLayout()
        Me.GbxGeneral.SuspendLayout()
        Me.TlpGeneral.SuspendLayout()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabBackups.SuspendLayout()
        Me.GbxBackups.SuspendLayout()
        Me.TlpBackups.SuspendLayout()
        CType(Me.PicBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StaSettings.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'TabSettings
        '
        resources.ApplyResources(Me.TabSettings, "TabSettings")
        Me.TabSettings.Controls.Add(Me.TabSettingsInfo)
        Me.TabSettings.Controls.Add(Me.TabBackups)
        Me.TabSettings.Name = "TabSettings"
        Me.TabSettings.SelectedIndex = 0
        '
        'TabSettingsInfo
        '
        Me.TabSettingsInfo.BackColor = System.Drawing.SystemColors.Window
        Me.TabSettingsInfo.Controls.Add(Me.GbxGeneral)
        Me.TabSettingsInfo.Controls.Add(Me.PicGeneral)
        resources.ApplyResources(Me.TabSettingsInfo, "TabSettingsInfo")
        Me.TabSettingsInfo.Name = "TabSettingsInfo"
        '
        'GbxGeneral
        '
        resources.ApplyResources(Me.GbxGeneral, "GbxGeneral")
        Me.GbxGeneral.Controls.Add(Me.TlpGeneral)
        Me.GbxGeneral.Name = "GbxGeneral"
        Me.GbxGeneral.TabStop = False
        '
        'TlpGeneral
        '
        resources.ApplyResources(Me.TlpGeneral, "TlpGeneral")
        Me.TlpGeneral.Controls.Add(Me.TxtInfoId, 1, 3)
        Me.TlpGeneral.Controls.Add(Me.LblInfoId, 0, 3)
        Me.TlpGeneral.Controls.Add(Me.LblMessageInfoFromManifest, 1, 7)
        Me.TlpGeneral.Controls.Add(Me.LblMessageInfoChangedRequireReload, 1, 6)
        Me.TlpGeneral.Controls.Add(Me.TxtInfoAdministrator, 1, 2)
        Me.TlpGeneral.Controls.Add(Me.LblInfoAdministrator, 0, 2)
        Me.TlpGeneral.Controls.Add(Me.TxtInfoDescription, 1, 1)
        Me.TlpGeneral.Controls.Add(Me.LblInfoDescription, 0, 1)
        Me.TlpGeneral.Controls.Add(Me.LblInfoName, 0, 0)
        Me.TlpGeneral.Controls.Add(Me.TxtInfoName, 1, 0)
        Me.TlpGeneral.Name = "TlpGeneral"
        '
        'TxtInfoId
        '
        Me.TxtInfoId.BackColor = System.Drawing.SystemColors.Control
        Me.TxtInfoId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtInfoId, "TxtInfoId")
        Me.TxtInfoId.Name = "TxtInfoId"
        Me.TxtInfoId.ReadOnly = True
        '
        'LblInfoId
        '
        resources.ApplyResources(Me.LblInfoId, "LblInfoId")
        Me.LblInfoId.Name = "LblInfoId"
        '
        'LblMessageInfoFromManifest
        '
        Me.LblMessageInfoFromManifest.BackColor = System.Drawing.SystemColors.Info
        Me.LblMessageInfoFromManifest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LblMessageInfoFromManifest, "LblMessageInfoFromManifest")
        Me.LblMessageInfoFromManifest.Name = "LblMessageInfoFromManifest"
        '
        'LblMessageInfoChangedRequireReload
        '
        Me.LblMessageInfoChangedRequireReload.BackColor = System.Drawing.SystemColors.Info
        Me.LblMessageInfoChangedRequireReload.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LblMessageInfoChangedRequireReload, "LblMessageInfoChangedRequireReload")
        Me.LblMessageInfoChangedRequireReload.Name = "LblMessageInfoChangedRequireReload"
        '
        'TxtInfoAdministrator
        '
        Me.TxtInfoAdministrator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtInfoAdministrator, "TxtInfoAdministrator")
        Me.TxtInfoAdministrator.Name = "TxtInfoAdministrator"
        '
        'LblInfoAdministrator
        '
        resources.ApplyResources(Me.LblInfoAdministrator, "LblInfoAdministrator")
        Me.LblInfoAdministrator.Name = "LblInfoAdministrator"
        '
        'TxtInfoDescription
        '
        Me.TxtInfoDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtInfoDescription, "TxtInfoDescription")
        Me.TxtInfoDescription.Name = "TxtInfoDescription"
        '
        'LblInfoDescription
        '
        resources.ApplyResources(Me.LblInfoDescription, "LblInfoDescription")
        Me.LblInfoDescription.Name = "LblInfoDescription"
        '
        'LblInfoName
        '
        resources.ApplyResources(Me.LblInfoName, "LblInfoName")
        Me.LblInfoName.Name = "LblInfoName"
        '
        'TxtInfoName
        '
        Me.TxtInfoName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TxtInfoName, "TxtInfoName")
        Me.TxtInfoName.Name = "TxtInfoName"
        '
        'PicGeneral
        '
        resources.ApplyResources(Me.PicGeneral, "PicGeneral")
        Me.PicGeneral.Name = "PicGeneral"
        Me.PicGeneral.TabStop = False
        '
        'TabBackups
        '
        Me.TabBackups.BackColor = System.Drawing.SystemColors.Window
        Me.TabBackups.Controls.Add(Me.GbxBackups)
        Me.TabBackups.Controls.Add(Me.PicBackup)
        resources.ApplyResources(Me.TabBackups, "TabBackups")
        Me.TabBackups.Name = "TabBackups"
        '
        'GbxBackups
        '
        resources.ApplyResources(Me.GbxBackups, "GbxBackups")
        Me.GbxBackups.Controls.Add(Me.TlpBackups)
        Me.GbxBackups.Name = "GbxBackups"
        Me.GbxBackups.TabStop = False
        '
        'TlpBackups
        '
        resources.ApplyResources(Me.TlpBackups, "TlpBackups")
        Me.TlpBackups.Controls.Add(Me.ChkNotifyExcessiveBackups, 1, 1)
        Me.TlpBackups.Controls.Add(Me.LblNotifyExcessiveBackups, 0, 1)
        Me.TlpBackups.Controls.Add(Me.LblAutoBackup, 0, 0)
        Me.TlpBackups.Controls.Add(Me.ChkAutoBackup, 1, 0)
        Me.TlpBackups.Name = "TlpBackups"
        '
        'ChkNotifyExcessiveBackups
        '
        resources.ApplyResources(Me.ChkNotifyExcessiveBackups, "ChkNotifyExcessiveBackups")
        Me.ChkNotifyExcessiveBackups.Name = "ChkNotifyExcessiveBackups"
        Me.ChkNotifyExcessiveBackups.UseVisualStyleBackColor = True
        '
        'LblNotifyExcessiveBackups
        '
        resources.ApplyResources(Me.LblNotifyExcessiveBackups, "LblNotifyExcessiveBackups")
        Me.LblNotifyExcessiveBackups.Name = "LblNotifyExcessiveBackups"
        '
        'LblAutoBackup
        '
        resources.ApplyResources(Me.LblAutoBackup, "LblAutoBackup")
        Me.LblAutoBackup.Name = "LblAutoBackup"
        '
        'ChkAutoBackup
        '
        resources.ApplyResources(Me.ChkAutoBackup, "ChkAutoBackup")
        Me.ChkAutoBackup.Name = "ChkAutoBackup"
        Me.ChkAutoBackup.UseVisualStyleBackColor = True
        '
        'PicBackup
        '
        resources.ApplyResources(Me.PicBackup, "PicBackup")
        Me.PicBackup.Name = "PicBackup"
        Me.PicBackup.TabStop = False
        '
        'StaSettings
        '
        Me.StaSettings.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StaSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaSettingsSep1, Me.StaSettingsIsDirty})
        resources.ApplyResources(Me.StaSettings, "StaSettings")
        Me.StaSettings.Name = "StaSettings"
        Me.StaSettings.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaSettings.ShowItemToolTips = True
        '
        'StaSettingsSep1
        '
        Me.StaSettingsSep1.Name = "StaSettingsSep1"
        resources.ApplyResources(Me.StaSettingsSep1, "StaSettingsSep1")
        Me.StaSettingsSep1.Spring = True
        '
        'StaSettingsIsDirty
        '
        resources.ApplyResources(Me.StaSettingsIsDirty, "StaSettingsIsDirty")
        Me.StaSettingsIsDirty.Name = "StaSettingsIsDirty"
        '
        'TlpMain
        '
        resources.ApplyResources(Me.TlpMain, "TlpMain")
        Me.TlpMain.Controls.Add(Me.FlpButtons, 0, 1)
        Me.TlpMain.Controls.Add(Me.TabSettings, 0, 0)
        Me.TlpMain.Name = "TlpMain"
        '
        'FlpButtons
        '
        resources.ApplyResources(Me.FlpButtons, "FlpButtons")
        Me.FlpButtons.Controls.Add(Me.BtnCancel)
        Me.FlpButtons.Controls.Add(Me.BtnOk)
        Me.FlpButtons.Name = "FlpButtons"
        '
        'FrmDatabaseSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaSettings)
        Me.KeyPreview = True
        Me.Name = "FrmDatabaseSettings"
        Me.TabSettings.ResumeLayout(False)
        Me.TabSettingsInfo.ResumeLayout(False)
        Me.GbxGeneral.ResumeLayout(False)
        Me.TlpGeneral.ResumeLayout(False)
        Me.TlpGeneral.PerformLayout()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabBackups.ResumeLayout(False)
        Me.GbxBackups.ResumeLayout(False)
        Me.TlpBackups.ResumeLayout(False)
        Me.TlpBackups.PerformLayout()
        CType(Me.PicBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StaSettings.ResumeLayout(False)
        Me.StaSettings.PerformLayout()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents TabSettings As Components.TabControlEx
    Friend WithEvents TabSettingsInfo As TabPage
    Friend WithEvents PicGeneral As PictureBox
    Friend WithEvents GbxGeneral As GroupBox
    Friend WithEvents TlpGeneral As TableLayoutPanel
    Friend WithEvents TxtInfoDescription As TextBox
    Friend WithEvents LblInfoDescription As Label
    Friend WithEvents LblInfoName As Label
    Friend WithEvents TxtInfoName As TextBox
    Friend WithEvents TxtInfoAdministrator As TextBox
    Friend WithEvents LblInfoAdministrator As Label
    Friend WithEvents LblMessageInfoFromManifest As Label
    Friend WithEvents StaSettings As StatusStrip
    Friend WithEvents StaSettingsSep1 As ToolStripStatusLabel
    Protected WithEvents StaSettingsIsDirty As ToolStripStatusLabel
    Friend WithEvents LblMessageInfoChangedRequireReload As Label
    Friend WithEvents TabBackups As TabPage
    Friend WithEvents PicBackup As PictureBox
    Friend WithEvents GbxBackups As GroupBox
    Friend WithEvents TlpBackups As TableLayoutPanel
    Friend WithEvents LblAutoBackup As Label
    Friend WithEvents ChkAutoBackup As CheckBox
    Friend WithEvents ChkNotifyExcessiveBackups As CheckBox
    Friend WithEvents LblNotifyExcessiveBackups As Label
    Friend WithEvents TxtInfoId As TextBox
    Friend WithEvents LblInfoId As Label
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
End Class
