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
        Me.StaSettings = New System.Windows.Forms.StatusStrip()
        Me.StaSettingsSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StaSettingsIsDirty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.TabSettings = New LanviRio.UI.Components.TabControlEx()
        Me.TabSettingsGeneral = New System.Windows.Forms.TabPage()
        Me.TlpGeneral = New System.Windows.Forms.TableLayoutPanel()
        Me.PicGeneral = New System.Windows.Forms.PictureBox()
        Me.GbxRecenlyOpened = New System.Windows.Forms.GroupBox()
        Me.TlpRecentlyOpened = New System.Windows.Forms.TableLayoutPanel()
        Me.LblRecentlyOpenedEnable = New System.Windows.Forms.Label()
        Me.ChkRecentlyOpenedEnable = New System.Windows.Forms.CheckBox()
        Me.GbxStartup = New System.Windows.Forms.GroupBox()
        Me.TlpStartup = New System.Windows.Forms.TableLayoutPanel()
        Me.LblStartupCheckForUpdates = New System.Windows.Forms.Label()
        Me.LblStartupShowSplashscreen = New System.Windows.Forms.Label()
        Me.ChkStartupShowSplashscreen = New System.Windows.Forms.CheckBox()
        Me.ChkStartupCheckForUpdates = New System.Windows.Forms.CheckBox()
        Me.GbxMessages = New System.Windows.Forms.GroupBox()
        Me.TlpMessages = New System.Windows.Forms.TableLayoutPanel()
        Me.LblMessageAppExit = New System.Windows.Forms.Label()
        Me.LblMessageUnsavedChanges = New System.Windows.Forms.Label()
        Me.ChkMessageUnsavedChanges = New System.Windows.Forms.CheckBox()
        Me.ChkMessageAppExit = New System.Windows.Forms.CheckBox()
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
        Me.GbxObjectlistColors = New System.Windows.Forms.GroupBox()
        Me.TlpObjectlistColors = New System.Windows.Forms.TableLayoutPanel()
        Me.LblObjectlistSortColumnColor = New System.Windows.Forms.Label()
        Me.LblObjectlistSortColumnColorEnable = New System.Windows.Forms.Label()
        Me.LblObjectlistAlternateRowColorsColor = New System.Windows.Forms.Label()
        Me.LblObjectlistAlternateRowColorsEnable = New System.Windows.Forms.Label()
        Me.ChkObjectlistAlternateRowColorsEnable = New System.Windows.Forms.CheckBox()
        Me.CntObjectlistAlternateRowColorsColor = New LanviRio.UI.Components.ColorField()
        Me.ChkObjectlistSortColumnColorEnable = New System.Windows.Forms.CheckBox()
        Me.CntObjectlistSortColumnColorEnable = New LanviRio.UI.Components.ColorField()
        Me.GbxThemeColors = New System.Windows.Forms.GroupBox()
        Me.TlpThemeColors = New System.Windows.Forms.TableLayoutPanel()
        Me.LblColorSchemeDesc = New LanviRio.UI.Components.GrowLabel()
        Me.LblColorScheme = New System.Windows.Forms.Label()
        Me.CmbColorScheme = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ColorField1 = New LanviRio.UI.Components.ColorField()
        Me.TlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.StaSettings.SuspendLayout()
        Me.TabSettings.SuspendLayout()
        Me.TabSettingsGeneral.SuspendLayout()
        Me.TlpGeneral.SuspendLayout()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbxRecenlyOpened.SuspendLayout()
        Me.TlpRecentlyOpened.SuspendLayout()
        Me.GbxStartup.SuspendLayout()
        Me.TlpStartup.SuspendLayout()
        Me.GbxMessages.SuspendLayout()
        Me.TlpMessages.SuspendLayout()
        Me.TabSettingsCulture.SuspendLayout()
        Me.TlpInternational.SuspendLayout()
        CType(Me.PicInternational, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbxInternationalSettings.SuspendLayout()
        Me.TlpInterfaceLanguage.SuspendLayout()
        Me.TabSettingsFont.SuspendLayout()
        Me.TlpFont.SuspendLayout()
        CType(Me.PicFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbxAppFontSize.SuspendLayout()
        Me.TlpFontSize.SuspendLayout()
        Me.TabSettingsColor.SuspendLayout()
        Me.TlpColors.SuspendLayout()
        CType(Me.PicColors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbxObjectlistColors.SuspendLayout()
        Me.TlpObjectlistColors.SuspendLayout()
        Me.GbxThemeColors.SuspendLayout()
        Me.TlpThemeColors.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TlpMain.SuspendLayout()
        Me.FlpButtons.SuspendLayout()
        Me.SuspendLayout()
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
        Me.TlpGeneral.Controls.Add(Me.GbxRecenlyOpened, 1, 2)
        Me.TlpGeneral.Controls.Add(Me.GbxStartup, 1, 0)
        Me.TlpGeneral.Controls.Add(Me.GbxMessages, 1, 1)
        Me.TlpGeneral.Name = "TlpGeneral"
        '
        'PicGeneral
        '
        resources.ApplyResources(Me.PicGeneral, "PicGeneral")
        Me.PicGeneral.Name = "PicGeneral"
        Me.PicGeneral.TabStop = False
        '
        'GbxRecenlyOpened
        '
        resources.ApplyResources(Me.GbxRecenlyOpened, "GbxRecenlyOpened")
        Me.GbxRecenlyOpened.Controls.Add(Me.TlpRecentlyOpened)
        Me.GbxRecenlyOpened.Name = "GbxRecenlyOpened"
        Me.GbxRecenlyOpened.TabStop = False
        '
        'TlpRecentlyOpened
        '
        resources.ApplyResources(Me.TlpRecentlyOpened, "TlpRecentlyOpened")
        Me.TlpRecentlyOpened.Controls.Add(Me.LblRecentlyOpenedEnable, 0, 0)
        Me.TlpRecentlyOpened.Controls.Add(Me.ChkRecentlyOpenedEnable, 1, 0)
        Me.TlpRecentlyOpened.Name = "TlpRecentlyOpened"
        '
        'LblRecentlyOpenedEnable
        '
        resources.ApplyResources(Me.LblRecentlyOpenedEnable, "LblRecentlyOpenedEnable")
        Me.LblRecentlyOpenedEnable.Name = "LblRecentlyOpenedEnable"
        '
        'ChkRecentlyOpenedEnable
        '
        resources.ApplyResources(Me.ChkRecentlyOpenedEnable, "ChkRecentlyOpenedEnable")
        Me.ChkRecentlyOpenedEnable.Name = "ChkRecentlyOpenedEnable"
        Me.ChkRecentlyOpenedEnable.UseVisualStyleBackColor = True
        '
        'GbxStartup
        '
        resources.ApplyResources(Me.GbxStartup, "GbxStartup")
        Me.GbxStartup.Controls.Add(Me.TlpStartup)
        Me.GbxStartup.Name = "GbxStartup"
        Me.GbxStartup.TabStop = False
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
        Me.ChkStartupShowSplashscreen.UseVisualStyleBackColor = True
        '
        'ChkStartupCheckForUpdates
        '
        resources.ApplyResources(Me.ChkStartupCheckForUpdates, "ChkStartupCheckForUpdates")
        Me.ChkStartupCheckForUpdates.Name = "ChkStartupCheckForUpdates"
        Me.ChkStartupCheckForUpdates.UseVisualStyleBackColor = True
        '
        'GbxMessages
        '
        resources.ApplyResources(Me.GbxMessages, "GbxMessages")
        Me.GbxMessages.Controls.Add(Me.TlpMessages)
        Me.GbxMessages.Name = "GbxMessages"
        Me.GbxMessages.TabStop = False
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
        Me.ChkMessageUnsavedChanges.UseVisualStyleBackColor = True
        '
        'ChkMessageAppExit
        '
        resources.ApplyResources(Me.ChkMessageAppExit, "ChkMessageAppExit")
        Me.ChkMessageAppExit.Name = "ChkMessageAppExit"
        Me.ChkMessageAppExit.UseVisualStyleBackColor = True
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
        Me.PicInternational.TabStop = False
        '
        'GbxInternationalSettings
        '
        resources.ApplyResources(Me.GbxInternationalSettings, "GbxInternationalSettings")
        Me.GbxInternationalSettings.Controls.Add(Me.TlpInterfaceLanguage)
        Me.GbxInternationalSettings.Name = "GbxInternationalSettings"
        Me.GbxInternationalSettings.TabStop = False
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
        Me.CmbUiLanguage.FormattingEnabled = True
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
        Me.PicFont.TabStop = False
        '
        'GbxAppFontSize
        '
        resources.ApplyResources(Me.GbxAppFontSize, "GbxAppFontSize")
        Me.GbxAppFontSize.Controls.Add(Me.TlpFontSize)
        Me.GbxAppFontSize.Name = "GbxAppFontSize"
        Me.GbxAppFontSize.TabStop = False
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
        Me.CmbAppFontSize.FormattingEnabled = True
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
        Me.TlpColors.Controls.Add(Me.GbxObjectlistColors, 1, 1)
        Me.TlpColors.Controls.Add(Me.GbxThemeColors, 1, 0)
        Me.TlpColors.Name = "TlpColors"
        '
        'PicColors
        '
        resources.ApplyResources(Me.PicColors, "PicColors")
        Me.PicColors.Name = "PicColors"
        Me.PicColors.TabStop = False
        '
        'GbxObjectlistColors
        '
        resources.ApplyResources(Me.GbxObjectlistColors, "GbxObjectlistColors")
        Me.GbxObjectlistColors.Controls.Add(Me.TlpObjectlistColors)
        Me.GbxObjectlistColors.Name = "GbxObjectlistColors"
        Me.GbxObjectlistColors.TabStop = False
        '
        'TlpObjectlistColors
        '
        resources.ApplyResources(Me.TlpObjectlistColors, "TlpObjectlistColors")
        Me.TlpObjectlistColors.Controls.Add(Me.LblObjectlistSortColumnColor, 0, 3)
        Me.TlpObjectlistColors.Controls.Add(Me.LblObjectlistSortColumnColorEnable, 0, 2)
        Me.TlpObjectlistColors.Controls.Add(Me.LblObjectlistAlternateRowColorsColor, 0, 1)
        Me.TlpObjectlistColors.Controls.Add(Me.LblObjectlistAlternateRowColorsEnable, 0, 0)
        Me.TlpObjectlistColors.Controls.Add(Me.ChkObjectlistAlternateRowColorsEnable, 1, 0)
        Me.TlpObjectlistColors.Controls.Add(Me.CntObjectlistAlternateRowColorsColor, 1, 1)
        Me.TlpObjectlistColors.Controls.Add(Me.ChkObjectlistSortColumnColorEnable, 1, 2)
        Me.TlpObjectlistColors.Controls.Add(Me.CntObjectlistSortColumnColorEnable, 1, 3)
        Me.TlpObjectlistColors.Name = "TlpObjectlistColors"
        '
        'LblObjectlistSortColumnColor
        '
        resources.ApplyResources(Me.LblObjectlistSortColumnColor, "LblObjectlistSortColumnColor")
        Me.LblObjectlistSortColumnColor.Name = "LblObjectlistSortColumnColor"
        '
        'LblObjectlistSortColumnColorEnable
        '
        resources.ApplyResources(Me.LblObjectlistSortColumnColorEnable, "LblObjectlistSortColumnColorEnable")
        Me.LblObjectlistSortColumnColorEnable.Name = "LblObjectlistSortColumnColorEnable"
        '
        'LblObjectlistAlternateRowColorsColor
        '
        resources.ApplyResources(Me.LblObjectlistAlternateRowColorsColor, "LblObjectlistAlternateRowColorsColor")
        Me.LblObjectlistAlternateRowColorsColor.Name = "LblObjectlistAlternateRowColorsColor"
        '
        'LblObjectlistAlternateRowColorsEnable
        '
        resources.ApplyResources(Me.LblObjectlistAlternateRowColorsEnable, "LblObjectlistAlternateRowColorsEnable")
        Me.LblObjectlistAlternateRowColorsEnable.Name = "LblObjectlistAlternateRowColorsEnable"
        '
        'ChkObjectlistAlternateRowColorsEnable
        '
        resources.ApplyResources(Me.ChkObjectlistAlternateRowColorsEnable, "ChkObjectlistAlternateRowColorsEnable")
        Me.ChkObjectlistAlternateRowColorsEnable.Name = "ChkObjectlistAlternateRowColorsEnable"
        Me.ChkObjectlistAlternateRowColorsEnable.UseVisualStyleBackColor = True
        '
        'CntObjectlistAlternateRowColorsColor
        '
        Me.CntObjectlistAlternateRowColorsColor.Color = System.Drawing.Color.Empty
        resources.ApplyResources(Me.CntObjectlistAlternateRowColorsColor, "CntObjectlistAlternateRowColorsColor")
        Me.CntObjectlistAlternateRowColorsColor.Name = "CntObjectlistAlternateRowColorsColor"
        '
        'ChkObjectlistSortColumnColorEnable
        '
        resources.ApplyResources(Me.ChkObjectlistSortColumnColorEnable, "ChkObjectlistSortColumnColorEnable")
        Me.ChkObjectlistSortColumnColorEnable.Name = "ChkObjectlistSortColumnColorEnable"
        Me.ChkObjectlistSortColumnColorEnable.UseVisualStyleBackColor = True
        '
        'CntObjectlistSortColumnColorEnable
        '
        Me.CntObjectlistSortColumnColorEnable.Color = System.Drawing.Color.Empty
        resources.ApplyResources(Me.CntObjectlistSortColumnColorEnable, "CntObjectlistSortColumnColorEnable")
        Me.CntObjectlistSortColumnColorEnable.Name = "CntObjectlistSortColumnColorEnable"
        '
        'GbxThemeColors
        '
        resources.ApplyResources(Me.GbxThemeColors, "GbxThemeColors")
        Me.GbxThemeColors.Controls.Add(Me.TlpThemeColors)
        Me.GbxThemeColors.Name = "GbxThemeColors"
        Me.GbxThemeColors.TabStop = False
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
        Me.CmbColorScheme.FormattingEnabled = True
        Me.CmbColorScheme.Name = "CmbColorScheme"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ColorField1
        '
        Me.ColorField1.Color = System.Drawing.Color.Empty
        resources.ApplyResources(Me.ColorField1, "ColorField1")
        Me.ColorField1.Name = "ColorField1"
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
        Me.KeyPreview = True
        Me.Name = "FrmLocalSettings"
        Me.StaSettings.ResumeLayout(False)
        Me.StaSettings.PerformLayout()
        Me.TabSettings.ResumeLayout(False)
        Me.TabSettingsGeneral.ResumeLayout(False)
        Me.TlpGeneral.ResumeLayout(False)
        Me.TlpGeneral.PerformLayout()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbxRecenlyOpened.ResumeLayout(False)
        Me.GbxRecenlyOpened.PerformLayout()
        Me.TlpRecentlyOpened.ResumeLayout(False)
        Me.TlpRecentlyOpened.PerformLayout()
        Me.GbxStartup.ResumeLayout(False)
        Me.GbxStartup.PerformLayout()
        Me.TlpStartup.ResumeLayout(False)
        Me.TlpStartup.PerformLayout()
        Me.GbxMessages.ResumeLayout(False)
        Me.GbxMessages.PerformLayout()
        Me.TlpMessages.ResumeLayout(False)
        Me.TlpMessages.PerformLayout()
        Me.TabSettingsCulture.ResumeLayout(False)
        Me.TabSettingsCulture.PerformLayout()
        Me.TlpInternational.ResumeLayout(False)
        Me.TlpInternational.PerformLayout()
        CType(Me.PicInternational, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbxInternationalSettings.ResumeLayout(False)
        Me.GbxInternationalSettings.PerformLayout()
        Me.TlpInterfaceLanguage.ResumeLayout(False)
        Me.TlpInterfaceLanguage.PerformLayout()
        Me.TabSettingsFont.ResumeLayout(False)
        Me.TlpFont.ResumeLayout(False)
        Me.TlpFont.PerformLayout()
        CType(Me.PicFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbxAppFontSize.ResumeLayout(False)
        Me.GbxAppFontSize.PerformLayout()
        Me.TlpFontSize.ResumeLayout(False)
        Me.TlpFontSize.PerformLayout()
        Me.TabSettingsColor.ResumeLayout(False)
        Me.TlpColors.ResumeLayout(False)
        Me.TlpColors.PerformLayout()
        CType(Me.PicColors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbxObjectlistColors.ResumeLayout(False)
        Me.GbxObjectlistColors.PerformLayout()
        Me.TlpObjectlistColors.ResumeLayout(False)
        Me.TlpObjectlistColors.PerformLayout()
        Me.GbxThemeColors.ResumeLayout(False)
        Me.GbxThemeColors.PerformLayout()
        Me.TlpThemeColors.ResumeLayout(False)
        Me.TlpThemeColors.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TlpMain.ResumeLayout(False)
        Me.TlpMain.PerformLayout()
        Me.FlpButtons.ResumeLayout(False)
        Me.FlpButtons.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StaSettings As StatusStrip
    Friend WithEvents StaSettingsSep1 As ToolStripStatusLabel
    Protected WithEvents StaSettingsIsDirty As ToolStripStatusLabel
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
    Friend WithEvents TabSettingsFont As TabPage
    Friend WithEvents PicFont As PictureBox
    Friend WithEvents GbxAppFontSize As GroupBox
    Friend WithEvents TlpFontSize As TableLayoutPanel
    Friend WithEvents LblAppFontSize As Label
    Friend WithEvents CmbAppFontSize As ComboBox
    Friend WithEvents LblFontWarningRestart As Components.GrowLabel
    Friend WithEvents GbxRecenlyOpened As GroupBox
    Friend WithEvents TlpRecentlyOpened As TableLayoutPanel
    Friend WithEvents LblRecentlyOpenedEnable As Label
    Friend WithEvents ChkRecentlyOpenedEnable As CheckBox
    Friend WithEvents TabSettingsCulture As TabPage
    Friend WithEvents PicInternational As PictureBox
    Friend WithEvents GbxInternationalSettings As GroupBox
    Friend WithEvents TlpInterfaceLanguage As TableLayoutPanel
    Friend WithEvents LblUiLanguage As Label
    Friend WithEvents CmbUiLanguage As ComboBox
    Friend WithEvents LblUiInterfaceWarningRestart As Components.GrowLabel
    Friend WithEvents TlpGeneral As TableLayoutPanel
    Friend WithEvents TlpInternational As TableLayoutPanel
    Friend WithEvents TlpFont As TableLayoutPanel
    Friend WithEvents TabSettingsColor As TabPage
    Friend WithEvents TlpColors As TableLayoutPanel
    Friend WithEvents PicColors As PictureBox
    Friend WithEvents GbxObjectlistColors As GroupBox
    Friend WithEvents TlpObjectlistColors As TableLayoutPanel
    Friend WithEvents LblObjectlistAlternateRowColorsColor As Label
    Friend WithEvents LblObjectlistAlternateRowColorsEnable As Label
    Friend WithEvents ChkObjectlistAlternateRowColorsEnable As CheckBox
    Friend WithEvents CntObjectlistAlternateRowColorsColor As Components.ColorField
    Friend WithEvents LblObjectlistSortColumnColor As Label
    Friend WithEvents LblObjectlistSortColumnColorEnable As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents ColorField1 As Components.ColorField
    Friend WithEvents ChkObjectlistSortColumnColorEnable As CheckBox
    Friend WithEvents CntObjectlistSortColumnColorEnable As Components.ColorField
    Friend WithEvents TlpMain As TableLayoutPanel
    Friend WithEvents FlpButtons As FlowLayoutPanel
    Friend WithEvents GbxThemeColors As GroupBox
    Friend WithEvents TlpThemeColors As TableLayoutPanel
    Friend WithEvents LblColorScheme As Label
    Friend WithEvents LblColorSchemeDesc As Components.GrowLabel
    Friend WithEvents CmbColorScheme As ComboBox
End Class
