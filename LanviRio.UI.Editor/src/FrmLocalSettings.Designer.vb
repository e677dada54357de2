<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLocalSettings
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLocalSettings))
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.TabSettings = New LanviRio.UI.Components.TabControlEx()
        Me.TabSettingsGeneral = New System.Windows.Forms.TabPage()
        Me.TlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.PicGeneral = New System.Windows.Forms.PictureBox()
        Me.GbxMessages = New System.Windows.Forms.GroupBox()
        Me.TlpMessages = New System.Windows.Forms.TableLayoutPanel()
        Me.LblMessageAppExit = New System.Windows.Forms.Label()
        Me.LblMessageUnsavedChanges = New System.Windows.Forms.Label()
        Me.ChkMessageUnsavedChanges = New System.Windows.Forms.CheckBox()
        Me.ChkMessageAppExit = New System.Windows.Forms.CheckBox()
        Me.GbxStartup = New System.Windows.Forms.GroupBox()
        Me.TlpStartup = New System.Windows.Forms.TableLayoutPanel()
        Me.LblStartupCheckForUpdates = New System.Windows.Forms.Label()
        Me.LblStartupShowSplashscreen = New System.Windows.Forms.Label()
        Me.ChkStartupShowSplashscreen = New System.Windows.Forms.CheckBox()
        Me.ChkStartupCheckForUpdates = New System.Windows.Forms.CheckBox()
        Me.TabSettingsCulture = New System.Windows.Forms.TabPage()
        Me.TlpInternational = New System.Windows.Forms.TableLayoutPanel()
        Me.PicInternational = New System.Windows.Forms.PictureBox()
        Me.GbxInternationalSettings = New System.Windows.Forms.GroupBox()
        Me.TlpInterfaceLanguage = New System.Windows.Forms.TableLayoutPanel()
        Me.LblUiLanguage = New System.Windows.Forms.Label()
        Me.CmbUiLanguage = New System.Windows.Forms.ComboBox()
        Me.LblUiInterfaceWarningRestart = New LanviRio.UI.Components.GrowLabel()
        Me.TabSettingsFont = New System.Windows.Forms.TabPage()
        Me.TlpFont = New System.Windows.Forms.TableLayoutPanel()
        Me.PicFont = New System.Windows.Forms.PictureBox()
        Me.GbxAppFontSize = New System.Windows.Forms.GroupBox()
        Me.TlpFontSize = New System.Windows.Forms.TableLayoutPanel()
        Me.LblAppFontSize = New System.Windows.Forms.Label()
        Me.CmbAppFontSize = New System.Windows.Forms.ComboBox()
        Me.LblFontWarningRestart = New LanviRio.UI.Components.GrowLabel()
        Me.TabSettingsColor = New System.Windows.Forms.TabPage()
        Me.TlpColors = New System.Windows.Forms.TableLayoutPanel()
        Me.PicColors = New System.Windows.Forms.PictureBox()
        Me.GbxThemeColors = New System.Windows.Forms.GroupBox()
        Me.TlpThemeColors = New System.Windows.Forms.TableLayoutPanel()
        Me.LblColorSchemeDesc = New LanviRio.UI.Components.GrowLabel()
        Me.LblColorScheme = New System.Windows.Forms.Label()
        Me.CmbColorScheme = New System.Windows.Forms.ComboBox()
        Me.StaSettings = New System.Windows.Forms.StatusStrip()
        Me.StaSettingsSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaSettingsIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabSettings.SuspendLayout
        Me.TabSettingsGeneral.SuspendLayout
        Me.TlpGeneral.SuspendLayout
        CType(Me.PicGeneral,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GbxMessages.SuspendLayout
        Me.TlpMessages.SuspendLayout
        Me.GbxStartup.SuspendLayout
        Me.TlpStartup.SuspendLayout
        Me.TabSettingsCulture.SuspendLayout
        Me.TlpInternational.SuspendLayout
        CType(Me.PicInternational,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GbxInternationalSettings.SuspendLayout
        Me.TlpInterfaceLanguage.SuspendLayout
        Me.TabSettingsFont.SuspendLayout
        Me.TlpFont.SuspendLayout
        CType(Me.PicFont,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GbxAppFontSize.SuspendLayout
        Me.TlpFontSize.SuspendLayout
        Me.TabSettingsColor.SuspendLayout
        Me.TlpColors.SuspendLayout
        CType(Me.PicColors,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GbxThemeColors.SuspendLayout
        Me.TlpThemeColors.SuspendLayout
        Me.StaSettings.SuspendLayout
        Me.TlpMain.SuspendLayout
        Me.FlpButtons.SuspendLayout
        Me.SuspendLayout
        '
        'BtnOk
        '
        resources.ApplyResources(Me.BtnOk, "BtnOk")
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.UseVisualStyleBackColor = true
        '
        'BtnCancel
        '
        resources.ApplyResources(Me.BtnCancel, "BtnCancel")
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.UseVisualStyleBackColor = true
        '
        'TabSettings
        '
        resources.ApplyResources(Me.TabSettings, "TabSettings")
        Me.TabSettings.Controls.Add(Me.TabSettingsGeneral)
        Me.TabSettings.Controls.Add(Me.TabSettingsCulture)
        Me.TabSettings.Controls.Add(Me.TabSettingsFont)
        Me.TabSettings.Controls.Add(Me.TabSettingsColor)
        Me.TabSettings.Name = "TabSettings"
        Me.TabSettings.SelectedIndex = 0
        '
        'TabSettingsGeneral
        '
        Me.TabSettingsGeneral.BackColor = System.Drawing.SystemColors.Window
        Me.TabSettingsGeneral.Controls.Add(Me.TlpGeneral)
        resources.ApplyResources(Me.TabSettingsGeneral, "TabSettingsGeneral")
        Me.TabSettingsGeneral.Name = "TabSettingsGeneral"
        '
        'TlpGeneral
        '
        resources.ApplyResources(Me.TlpGeneral, "TlpGeneral")
        Me.TlpGeneral.Controls.Add(Me.PicGeneral, 0, 0)
        Me.TlpGeneral.Controls.Add(Me.GbxMessages, 1, 1)
        Me.TlpGeneral.Controls.Add(Me.GbxStartup, 1, 0)
        Me.TlpGeneral.Name = "TlpGeneral"
        '
        'PicGeneral
        '
        resources.ApplyResources(Me.PicGeneral, "PicGeneral")
        Me.PicGeneral.Name = "PicGeneral"
        Me.PicGeneral.TabStop = false
        '
        'GbxMessages
        '
        resources.ApplyResources(Me.GbxMessages, "GbxMessages")
        Me.GbxMessages.Controls.Add(Me.TlpMessages)
        Me.GbxMessages.Name = "GbxMessages"
        Me.GbxMessages.TabStop = false
        '
        'TlpMessages
        '
        resources.ApplyResources(Me.TlpMessages, "TlpMessages")
        Me.TlpMessages.Controls.Add(Me.LblMessageAppExit, 0, 1)
        Me.TlpMessages.Controls.Add(Me.LblMessageUnsavedChanges, 0, 0)
        Me.TlpMessages.Controls.Add(Me.ChkMessageUnsavedChanges, 1, 0)
        Me.TlpMessages.Controls.Add(Me.ChkMessageAppExit, 1, 1)
        Me.TlpMessages.Name = "TlpMessages"
        '
        'LblMessageAppExit
        '
        resources.ApplyResources(Me.LblMessageAppExit, "LblMessageAppExit")
        Me.LblMessageAppExit.Name = "LblMessageAppExit"
        '
        'LblMessageUnsavedChanges
        '
        resources.ApplyResources(Me.LblMessageUnsavedChanges, "LblMessageUnsavedChanges")
        Me.LblMessageUnsavedChanges.Name = "LblMessageUnsavedChanges"
        '
        'ChkMessageUnsavedChanges
        '
        resources.ApplyResources(Me.ChkMessageUnsavedChanges, "ChkMessageUnsavedChanges")
        Me.ChkMessageUnsavedChanges.Name = "ChkMessageUnsavedChanges"
        Me.ChkMessageUnsavedChanges.UseVisualStyleBackColor = true
        '
        'ChkMessageAppExit
        '
        resources.ApplyResources(Me.ChkMessageAppExit, "ChkMessageAppExit")
        Me.ChkMessageAppExit.Name = "ChkMessageAppExit"
        Me.ChkMessageAppExit.UseVisualStyleBackColor = true
        '
        'GbxStartup
        '
        resources.ApplyResources(Me.GbxStartup, "GbxStartup")
        Me.GbxStartup.Controls.Add(Me.TlpStartup)
        Me.GbxStartup.Name = "GbxStartup"
        Me.GbxStartup.TabStop = false
        '
        'TlpStartup
        '
        resources.ApplyResources(Me.TlpStartup, "TlpStartup")
        Me.TlpStartup.Controls.Add(Me.LblStartupCheckForUpdates, 0, 1)
        Me.TlpStartup.Controls.Add(Me.LblStartupShowSplashscreen, 0, 0)
        Me.TlpStartup.Controls.Add(Me.ChkStartupShowSplashscreen, 1, 0)
        Me.TlpStartup.Controls.Add(Me.ChkStartupCheckForUpdates, 1, 1)
        Me.TlpStartup.Name = "TlpStartup"
        '
        'LblStartupCheckForUpdates
        '
        resources.ApplyResources(Me.LblStartupCheckForUpdates, "LblStartupCheckForUpdates")
        Me.LblStartupCheckForUpdates.Name = "LblStartupCheckForUpdates"
        '
        'LblStartupShowSplashscreen
        '
        resources.ApplyResources(Me.LblStartupShowSplashscreen, "LblStartupShowSplashscreen")
        Me.LblStartupShowSplashscreen.Name = "LblStartupShowSplashscreen"
        '
        'ChkStartupShowSplashscreen
        '
        resources.ApplyResources(Me.ChkStartupShowSplashscreen, "ChkStartupShowSplashscreen")
        Me.ChkStartupShowSplashscreen.Name = "ChkStartupShowSplashscreen"
        Me.ChkStartupShowSplashscreen.UseVisualStyleBackColor = true
        '
        'ChkStartupCheckForUpdates
        '
        resources.ApplyResources(Me.ChkStartupCheckForUpdates, "ChkStartupCheckForUpdates")
        Me.ChkStartupCheckForUpdates.Name = "ChkStartupCheckForUpdates"
        Me.ChkStartupCheckForUpdates.UseVisualStyleBackColor = true
        '
        'TabSettingsCulture
        '
        Me.TabSettingsCulture.BackColor = System.Drawing.SystemColors.Window
        Me.TabSettingsCulture.Controls.Add(Me.TlpInternational)
        resources.ApplyResources(Me.TabSettingsCulture, "TabSettingsCulture")
        Me.TabSettingsCulture.Name = "TabSettingsCulture"
        '
        'TlpInternational
        '
        resources.ApplyResources(Me.TlpInternational, "TlpInternational")
        Me.TlpInternational.Controls.Add(Me.PicInternational, 0, 0)
        Me.TlpInternational.Controls.Add(Me.GbxInternationalSettings, 1, 0)
        Me.TlpInternational.Name = "TlpInternational"
        '
        'PicInternational
        '
        resources.ApplyResources(Me.PicInternational, "PicInternational")
        Me.PicInternational.Name = "PicInternational"
        Me.PicInternational.TabStop = false
        '
        'GbxInternationalSettings
        '
        resources.ApplyResources(Me.GbxInternationalSettings, "GbxInternationalSettings")
        Me.GbxInternationalSettings.Controls.Add(Me.TlpInterfaceLanguage)
        Me.GbxInternationalSettings.Name = "GbxInternationalSettings"
        Me.GbxInternationalSettings.TabStop = false
        '
        'TlpInterfaceLanguage
        '
        resources.ApplyResources(Me.TlpInterfaceLanguage, "TlpInterfaceLanguage")
        Me.TlpInterfaceLanguage.Controls.Add(Me.LblUiLanguage, 0, 0)
        Me.TlpInterfaceLanguage.Controls.Add(Me.CmbUiLanguage, 1, 0)
        Me.TlpInterfaceLanguage.Controls.Add(Me.LblUiInterfaceWarningRestart, 1, 1)
        Me.TlpInterfaceLanguage.Name = "TlpInterfaceLanguage"
        '
        'LblUiLanguage
        '
        resources.ApplyResources(Me.LblUiLanguage, "LblUiLanguage")
        Me.LblUiLanguage.Name = "LblUiLanguage"
        '
        'CmbUiLanguage
        '
        resources.ApplyResources(Me.CmbUiLanguage, "CmbUiLanguage")
        Me.CmbUiLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUiLanguage.FormattingEnabled = true
        Me.CmbUiLanguage.Name = "CmbUiLanguage"
        '
        'LblUiInterfaceWarningRestart
        '
        Me.LblUiInterfaceWarningRestart.BackColor = System.Drawing.SystemColors.Info
        Me.LblUiInterfaceWarningRestart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LblUiInterfaceWarningRestart, "LblUiInterfaceWarningRestart")
        Me.LblUiInterfaceWarningRestart.Name = "LblUiInterfaceWarningRestart"
        '
        'TabSettingsFont
        '
        Me.TabSettingsFont.BackColor = System.Drawing.SystemColors.Window
        Me.TabSettingsFont.Controls.Add(Me.TlpFont)
        resources.ApplyResources(Me.TabSettingsFont, "TabSettingsFont")
        Me.TabSettingsFont.Name = "TabSettingsFont"
        '
        'TlpFont
        '
        resources.ApplyResources(Me.TlpFont, "TlpFont")
        Me.TlpFont.Controls.Add(Me.PicFont, 0, 0)
        Me.TlpFont.Controls.Add(Me.GbxAppFontSize, 1, 0)
        Me.TlpFont.Name = "TlpFont"
        '
        'PicFont
        '
        resources.ApplyResources(Me.PicFont, "PicFont")
        Me.PicFont.Name = "PicFont"
        Me.PicFont.TabStop = false
        '
        'GbxAppFontSize
        '
        resources.ApplyResources(Me.GbxAppFontSize, "GbxAppFontSize")
        Me.GbxAppFontSize.Controls.Add(Me.TlpFontSize)
        Me.GbxAppFontSize.Name = "GbxAppFontSize"
        Me.GbxAppFontSize.TabStop = false
        '
        'TlpFontSize
        '
        resources.ApplyResources(Me.TlpFontSize, "TlpFontSize")
        Me.TlpFontSize.Controls.Add(Me.LblAppFontSize, 0, 0)
        Me.TlpFontSize.Controls.Add(Me.CmbAppFontSize, 1, 0)
        Me.TlpFontSize.Controls.Add(Me.LblFontWarningRestart, 1, 1)
        Me.TlpFontSize.Name = "TlpFontSize"
        '
        'LblAppFontSize
        '
        resources.ApplyResources(Me.LblAppFontSize, "LblAppFontSize")
        Me.LblAppFontSize.Name = "LblAppFontSize"
        '
        'CmbAppFontSize
        '
        resources.ApplyResources(Me.CmbAppFontSize, "CmbAppFontSize")
        Me.CmbAppFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAppFontSize.FormattingEnabled = true
        Me.CmbAppFontSize.Name = "CmbAppFontSize"
        '
        'LblFontWarningRestart
        '
        Me.LblFontWarningRestart.BackColor = System.Drawing.SystemColors.Info
        Me.LblFontWarningRestart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LblFontWarningRestart, "LblFontWarningRestart")
        Me.LblFontWarningRestart.Name = "LblFontWarningRestart"
        '
        'TabSettingsColor
        '
        Me.TabSettingsColor.BackColor = System.Drawing.SystemColors.Window
        Me.TabSettingsColor.Controls.Add(Me.TlpColors)
        resources.ApplyResources(Me.TabSettingsColor, "TabSettingsColor")
        Me.TabSettingsColor.Name = "TabSettingsColor"
        '
        'TlpColors
        '
        resources.ApplyResources(Me.TlpColors, "TlpColors")
        Me.TlpColors.Controls.Add(Me.PicColors, 0, 0)
        Me.TlpColors.Controls.Add(Me.GbxThemeColors, 1, 0)
        Me.TlpColors.Name = "TlpColors"
        '
        'PicColors
        '
        resources.ApplyResources(Me.PicColors, "PicColors")
        Me.PicColors.Name = "PicColors"
        Me.PicColors.TabStop = false
        '
        'GbxThemeColors
        '
        resources.ApplyResources(Me.GbxThemeColors, "GbxThemeColors")
        Me.GbxThemeColors.Controls.Add(Me.TlpThemeColors)
        Me.GbxThemeColors.Name = "GbxThemeColors"
        Me.GbxThemeColors.TabStop = false
        '
        'TlpThemeColors
        '
        resources.ApplyResources(Me.TlpThemeColors, "TlpThemeColors")
        Me.TlpThemeColors.Controls.Add(Me.LblColorSchemeDesc, 1, 1)
        Me.TlpThemeColors.Controls.Add(Me.LblColorScheme, 0, 0)
        Me.TlpThemeColors.Controls.Add(Me.CmbColorScheme, 1, 0)
        Me.TlpThemeColors.Name = "TlpThemeColors"
        '
        'LblColorSchemeDesc
        '
        Me.LblColorSchemeDesc.BackColor = System.Drawing.SystemColors.Info
        Me.LblColorSchemeDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LblColorSchemeDesc, "LblColorSchemeDesc")
        Me.LblColorSchemeDesc.Name = "LblColorSchemeDesc"
        '
        'LblColorScheme
        '
        resources.ApplyResources(Me.LblColorScheme, "LblColorScheme")
        Me.LblColorScheme.Name = "LblColorScheme"
        '
        'CmbColorScheme
        '
        resources.ApplyResources(Me.CmbColorScheme, "CmbColorScheme")
        Me.CmbColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbColorScheme.FormattingEnabled = true
        Me.CmbColorScheme.Name = "CmbColorScheme"
        '
        'StaSettings
        '
        Me.StaSettings.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StaSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StaSettingsSep1, Me.StaSettingsIsDirty})
        resources.ApplyResources(Me.StaSettings, "StaSettings")
        Me.StaSettings.Name = "StaSettings"
        Me.StaSettings.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.StaSettings.ShowItemToolTips = true
        '
        'StaSettingsSep1
        '
        Me.StaSettingsSep1.Name = "StaSettingsSep1"
        resources.ApplyResources(Me.StaSettingsSep1, "StaSettingsSep1")
        Me.StaSettingsSep1.Spring = true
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
        'FrmLocalSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TlpMain)
        Me.Controls.Add(Me.StaSettings)
        Me.KeyPreview = true
        Me.Name = "FrmLocalSettings"
        Me.TabSettings.ResumeLayout(false)
        Me.TabSettingsGeneral.ResumeLayout(false)
        Me.TlpGeneral.ResumeLayout(false)
        Me.TlpGeneral.PerformLayout
        CType(Me.PicGeneral,System.ComponentModel.ISupportInitialize).EndInit
        Me.GbxMessages.ResumeLayout(false)
        Me.GbxMessages.PerformLayout
        Me.TlpMessages.ResumeLayout(false)
        Me.TlpMessages.PerformLayout
        Me.GbxStartup.ResumeLayout(false)
        Me.GbxStartup.PerformLayout
        Me.TlpStartup.ResumeLayout(false)
        Me.TlpStartup.PerformLayout
        Me.TabSettingsCulture.ResumeLayout(false)
        Me.TlpInternational.ResumeLayout(false)
        Me.TlpInternational.PerformLayout
        CType(Me.PicInternational,System.ComponentModel.ISupportInitialize).EndInit
        Me.GbxInternationalSettings.ResumeLayout(false)
        Me.GbxInternationalSettings.PerformLayout
        Me.TlpInterfaceLanguage.ResumeLayout(false)
        Me.TlpInterfaceLanguage.PerformLayout
        Me.TabSettingsFont.ResumeLayout(false)
        Me.TlpFont.ResumeLayout(false)
        Me.TlpFont.PerformLayout
        CType(Me.PicFont,System.ComponentModel.ISupportInitialize).EndInit
        Me.GbxAppFontSize.ResumeLayout(false)
        Me.GbxAppFontSize.PerformLayout
        Me.TlpFontSize.ResumeLayout(false)
        Me.TlpFontSize.PerformLayout
        Me.TabSettingsColor.ResumeLayout(false)
        Me.TlpColors.ResumeLayout(false)
        Me.TlpColors.PerformLayout
        CType(Me.PicColors,System.ComponentModel.ISupportInitialize).EndInit
        Me.GbxThemeColors.ResumeLayout(false)
        Me.GbxThemeColors.PerformLayout
        Me.TlpThemeColors.ResumeLayout(false)
        Me.TlpThemeColors.PerformLayout
        Me.StaSettings.ResumeLayout(false)
        Me.StaSettings.PerformLayout
        Me.TlpMain.ResumeLayout(false)
        Me.TlpMain.PerformLayout
        Me.FlpButtons.ResumeLayout(false)
        Me.FlpButtons.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents TabSettings As Components.TabControlEx
    Friend WithEvents TabSettingsGeneral As TabPage
    Friend WithEvents GbxStartup As GroupBox
    Friend WithEvents TlpStartup As TableLayoutPanel
    Friend WithEvents LblStartupCheckForUpdates As Label
    Friend WithEvents LblStartupShowSplashscreen As Label
    Friend WithEvents PicGeneral As PictureBox
    Friend WithEvents ChkStartupShowSplashscreen As CheckBox
    Friend WithEvents ChkStartupCheckForUpdates As CheckBox
    Friend WithEvents GbxMessages As GroupBox
    Friend WithEvents TlpMessages As TableLayoutPanel
    Friend WithEvents LblMessageAppExit As Label
    Friend WithEvents LblMessageUnsavedChanges As Label
    Friend WithEvents ChkMessageUnsavedChanges As CheckBox
    Friend WithEvents ChkMessageAppExit As CheckBox
    Friend WithEvents StaSettings As StatusStrip
    Friend WithEvents StaSettingsSep1 As ToolStripStatusLabel
    Protected WithEvents StaSettingsIsDirty As ToolStripStatusLabel
    Friend WithEvents TabSettingsCulture As TabPage
    Friend WithEvents GbxInternationalSettings As GroupBox
    Friend WithEvents TlpInterfaceLanguage As TableLayoutPanel
    Friend WithEvents LblUiLanguage As Label
    Friend WithEvents CmbUiLanguage As ComboBox
    Friend WithEvents LblUiInterfaceWarningRestart As Components.GrowLabel
    Friend WithEvents PicInternational As PictureBox
    Friend WithEvents TlpGeneral As TableLayoutPanel
    Friend WithEvents TlpInternational As TableLayoutPanel
    Friend WithEvents TabSettingsFont As TabPage
    Friend WithEvents TlpFont As TableLayoutPanel
    Friend WithEvents PicFont As PictureBox
    Friend WithEvents GbxAppFontSize As GroupBox
    Friend WithEvents TlpFontSize As TableLayoutPanel
    Friend WithEvents LblAppFontSize As Label
    Friend WithEvents CmbAppFontSize As ComboBox
    Friend WithEvents LblFontWarningRestart As Components.GrowLabel
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents TabSettingsColor As TabPage
    Friend WithEvents TlpColors As TableLayoutPanel
    Friend WithEvents PicColors As PictureBox
    Friend WithEvents GbxThemeColors As GroupBox
    Friend WithEvents TlpThemeColors As TableLayoutPanel
    Friend WithEvents LblColorSchemeDesc As Components.GrowLabel
    Friend WithEvents LblColorScheme As Label
    Friend WithEvents CmbColorScheme As ComboBox
End Class
