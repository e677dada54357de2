Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Globalization
Imports LanviRio.Common.Helpers
Imports WeifenLuo.WinFormsUI.Docking


Partial Public Class FrmLocalSettings
    Private ReadOnly FormHelp As New Common.FormHelpHelper(
        Me,
        Common.FormHelpHelper.ApplicationId.Viewer)

    ' Memorize changes
    Private isDirty As Boolean = False

    ' Dict for combobox color scheme item (in order of appearance)
    Private colorSchemeDict As New Dictionary(Of String, Integer)

    ' Dict for combobox app font size (in order of appearance)
    Private fontSizeDict As New Dictionary(Of String, Integer)

    ' Dict for language list
    Private languageNameDict As New Dictionary(Of Integer, CultureInfo)

    ''' <summary>
    ''' Order matters: the designer builds the controls first, then the font is scaled before
    ''' LoadSettings fills the controls, and the label columns are sized last. LoadSettings attaches
    ''' the change handlers only after the saved values are in place, so opening the form never
    ''' marks it dirty.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Scaling for status strip elements:
        Using g = CreateGraphics()
            ImageScalingHelper.ScaleStatusStrip(StaSettings, g)
        End Using

        ' Apply application font size
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        LoadSettings()

        ' Forty percent of the form width, rounded by CInt, becomes one shared label column width.
        ' For example, a width of 600 gives 240.
        Dim columnWidth As Integer = CInt(Me.Width * 0.4) ' 40 %

        ' Tab 1 - Grouped lists of settings
        TlpStartup.ColumnStyles(0).SizeType = SizeType.Absolute
        ' Every group's first column is switched to this absolute width so the labels line up
        ' across all four tabs, whatever the resource layout gave them.
        TlpStartup.ColumnStyles(0).Width = columnWidth
        TlpMessages.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpMessages.ColumnStyles(0).Width = columnWidth

        ' Tab 3 - Grouped lists of settings
        TlpFontSize.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpFontSize.ColumnStyles(0).Width = columnWidth

        ' Tab 1 - Grouped lists of settings
        TlpRecentlyOpened.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpRecentlyOpened.ColumnStyles(0).Width = columnWidth

        ' Tab 2 - Grouped lists of settings
        TlpInterfaceLanguage.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpInterfaceLanguage.ColumnStyles(0).Width = columnWidth

        ' Tab 4 - Grouped lists of settings
        TlpThemeColors.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpThemeColors.ColumnStyles(0).Width = columnWidth

        ' Tab 4 - Grouped lists of settings
        TlpObjectlistColors.ColumnStyles(0).SizeType = SizeType.Absolute
        TlpObjectlistColors.ColumnStyles(0).Width = columnWidth

    End Sub


    ' Load settings into form
    Private Sub LoadSettings()
        ' Each Load method copies values from the shared KeyValueSettings instance into its
        ' controls and only then wires SetDirtyState.
        LoadGeneralTab()
        LoadInternationalTab()
        LoadFontTab()
        LoadColorTab()
    End Sub

    ' Save settings into local config
    Private Sub SaveSettings()
        ' Writes every tab back into the shared settings instance, then clears the dirty flag. The
        ' flag must be cleared so the FormClosing that follows OK does not prompt again. The
        ' closing helper also calls this as its SaveChanges handler.
        SaveGeneralTab()
        SaveInternationalTab()
        SaveFontTab()
        SaveColorTab()
        ClearDirtyState()
    End Sub

    ' General
    Private Sub LoadGeneralTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ChkStartupShowSplashscreen.Checked = ls.MainForm.ShowSplashScreen
        ChkStartupCheckForUpdates.Checked = ls.MainForm.CheckForUpdatesAtStartup
        ChkMessageUnsavedChanges.Checked = ls.MainForm.ShowDirtyDataConfirmation
        ChkMessageAppExit.Checked = ls.MainForm.ShowAppExitConfirmation
        ChkRecentlyOpenedEnable.Checked = ls.MainForm.RecentlyOpenedEnabled

        ' Wired after the Checked assignments above, so setting the initial values does not fire
        ' SetDirtyState.
        AddHandler ChkStartupShowSplashscreen.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkStartupCheckForUpdates.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkMessageUnsavedChanges.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkMessageAppExit.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkRecentlyOpenedEnable.CheckedChanged, AddressOf SetDirtyState
    End Sub


    ''' <summary>
    ''' Combobox index i maps to languageNameDict(i). Index 0 is Automatic and maps to the invariant
    ''' culture, whose Name is empty. Saving Automatic therefore stores an empty AppLanguage, which
    ''' the load check below treats as Automatic.
    ''' </summary>
    Private Sub LoadInternationalTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' Get all supported, culture-specific resource folders
        Dim availableLanguage As IEnumerable(Of CultureInfo) = Common.Language.Helpers.LanguageHelper.GetAllAvailableLanguages

        CmbUiLanguage.Items.Clear()

        ' 0, Add "Automatic" default checkbox item
        languageNameDict.Add(
            CmbUiLanguage.Items.Add(Common.Language.My.Resources.LangResource.Automatic),
            System.Globalization.CultureInfo.GetCultureInfo(String.Empty))

        ' Available languages
        ' Add items to combobox + dictionary
        For Each ci In availableLanguage
            ' Items.Add returns the new item's index, and that index becomes the dictionary key.
            ' Keys therefore run 0, 1, 2… in step with the combobox.
            languageNameDict.Add(CmbUiLanguage.Items.Add(ci.DisplayName), ci)
        Next

        If Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.AppLanguage <> String.Empty Then
            Try
                ' GetCultureInfo throws for an unknown culture name, and the Catch below falls
                ' back to Automatic.
                Dim savedCulture As CultureInfo = CultureInfo.GetCultureInfo(Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.AppLanguage)
                ' The position in Values is used as the combobox index. This relies on the
                ' dictionary enumerating in insertion order, matching the keys 0, 1, 2…. For
                ' example, with Automatic, English and German loaded, a saved German culture gives
                ' index 2.
                Dim availableCultures As List(Of CultureInfo) = languageNameDict.Values.ToList()

                ' Check whether the current language is actually available
                If availableCultures.Contains(savedCulture) Then
                    Dim index As Integer = availableCultures.IndexOf(savedCulture)
                    CmbUiLanguage.SelectedIndex = index
                Else
                    CmbUiLanguage.SelectedIndex = 0 ' Automatic
                End If

            Catch ex As Exception
                ' Invalid culture format or other error - set default
                CmbUiLanguage.SelectedIndex = 0 ' Automatic
            End Try
        Else
            CmbUiLanguage.SelectedIndex = 0 ' Automatic
        End If

        AddHandler CmbUiLanguage.SelectedIndexChanged, AddressOf SetDirtyState
    End Sub


    ''' <summary>
    ''' Keys are the exact display strings, because SaveFontTab looks the value up by
    ''' CmbAppFontSize.Text. A saved percentage outside the list is appended as an extra item. For
    ''' example, 125 becomes the key "125" plus the Custom text, at index 6, so the saved value can
    ''' always be selected and saved back unchanged.
    ''' </summary>
    Private Sub LoadFontTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' Zoomstufe (prozentualer Wert) | Anzeigestring
        fontSizeDict.Clear()
        fontSizeDict.Add("100%", 100)
        fontSizeDict.Add("110%", 110)
        fontSizeDict.Add("120%", 120)
        fontSizeDict.Add("130%", 130)
        fontSizeDict.Add("140%", 140)
        fontSizeDict.Add("150%", 150)

        ' Check if saved setting is non-standard / non-listed
        If Not fontSizeDict.Values.Contains(ls.MainForm.ApplicationFontPercentage) Then
            ' Add custom setting to dictionary
            fontSizeDict.Add(
                ls.MainForm.ApplicationFontPercentage.ToString & Common.Language.My.Resources.LangResource.Custom,
                ls.MainForm.ApplicationFontPercentage)
        End If

        ' Combobox: Add items (in order of appearance)
        For Each kvp As KeyValuePair(Of String, Integer) In fontSizeDict
            CmbAppFontSize.Items.Add(kvp.Key)
        Next

        ' Select current setting
        CmbAppFontSize.SelectedIndex = fontSizeDict.Values.ToList.IndexOf(ls.MainForm.ApplicationFontPercentage)

        AddHandler CmbAppFontSize.SelectedIndexChanged, AddressOf SetDirtyState
    End Sub

    ''' <summary>
    ''' Scheme values are 0, 1 and 2, keyed by their localized display names. The names must be
    ''' distinct, or Add throws. A saved value outside 0 to 2 shows as index 0, so pressing OK
    ''' afterwards stores 0.
    ''' </summary>
    Private Sub LoadColorTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' Populate color scheme dictionary (Display Name, Setting Value)
        colorSchemeDict.Clear()
        colorSchemeDict.Add(Common.Language.My.Resources.LangResource.LightDefault, 0)
        colorSchemeDict.Add(Common.Language.My.Resources.LangResource.Dark, 1)
        colorSchemeDict.Add(Common.Language.My.Resources.LangResource.System, 2)

        ' Populate color scheme combobox
        For Each kvp As KeyValuePair(Of String, Integer) In colorSchemeDict
            CmbColorScheme.Items.Add(kvp.Key)
        Next

        If colorSchemeDict.ContainsValue(ls.MainForm.ColorScheme) Then
            CmbColorScheme.SelectedIndex = colorSchemeDict.Values.ToList.IndexOf(ls.MainForm.ColorScheme)
        Else
            CmbColorScheme.SelectedIndex = 0
        End If


        ChkObjectlistAlternateRowColorsEnable.Checked = ls.MainForm.ObjectListAlternateRowColorEnable
        ' The ColorField values are set before ColorChanged is wired below, so loading stored
        ' colours does not mark the form dirty.
        CntObjectlistAlternateRowColorsColor.Color = ls.MainForm.ObjectListAlternateRowColor

        ChkObjectlistSortColumnColorEnable.Checked = ls.MainForm.ObjectListSortColumnColorEnable
        CntObjectlistSortColumnColorEnable.Color = ls.MainForm.ObjectListSortColumnColor

        ' Connect change handler
        AddHandler CmbColorScheme.SelectedIndexChanged, AddressOf SetDirtyState
        AddHandler ChkObjectlistAlternateRowColorsEnable.CheckedChanged, AddressOf SetDirtyState
        AddHandler CntObjectlistAlternateRowColorsColor.ColorChanged, AddressOf SetDirtyState
        AddHandler ChkObjectlistSortColumnColorEnable.CheckedChanged, AddressOf SetDirtyState
        AddHandler CntObjectlistSortColumnColorEnable.ColorChanged, AddressOf SetDirtyState
    End Sub


    ' Save changes to settings
    Private Sub SaveGeneralTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ls.MainForm.ShowSplashScreen = ChkStartupShowSplashscreen.Checked
        ls.MainForm.CheckForUpdatesAtStartup = ChkStartupCheckForUpdates.Checked

        ls.MainForm.ShowDirtyDataConfirmation = ChkMessageUnsavedChanges.Checked
        ls.MainForm.ShowAppExitConfirmation = ChkMessageAppExit.Checked

        ls.MainForm.RecentlyOpenedEnabled = ChkRecentlyOpenedEnable.Checked

    End Sub

    Private Sub SaveInternationalTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' Code according to RFC 4646.
        Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.AppLanguage = languageNameDict.Item(CmbUiLanguage.SelectedIndex).Name
    End Sub

    Private Sub SaveFontTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' The Text lookup finds the same key the load built, including a custom entry. For
        ' example, "110%" stores 110.
        ls.MainForm.ApplicationFontPercentage = fontSizeDict.Item(CmbAppFontSize.Text)
    End Sub

    Private Sub SaveColorTab()
        Dim ls = Settings.Viewer.Local.KeyValueSettings.Instance

        ' Maps the selected display name back to its stored number through the same dictionary
        ' that filled the list.
        ls.MainForm.ColorScheme = colorSchemeDict.Item(CmbColorScheme.Text)
        ls.MainForm.ObjectListAlternateRowColorEnable = ChkObjectlistAlternateRowColorsEnable.Checked
        ls.MainForm.ObjectListAlternateRowColor = CntObjectlistAlternateRowColorsColor.Color
        ls.MainForm.ObjectListSortColumnColorEnable = ChkObjectlistSortColumnColorEnable.Checked
        ls.MainForm.ObjectListSortColumnColor = CntObjectlistSortColumnColorEnable.Color
    End Sub


    ' Set dirty state
    Private Sub SetDirtyState(sender As Object, e As System.EventArgs)
        ' The status-strip label's Enabled state is the only visible marker of unsaved changes. It
        ' stays set until a save or a cancel.
        isDirty = True
        StaSettingsIsDirty.Enabled = True
    End Sub
    Private Sub ClearDirtyState()
        isDirty = False
        StaSettingsIsDirty.Enabled = False
    End Sub

    ' Confirm changes
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        SaveSettings()
        Me.Close()
    End Sub
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Clearing the flag before closing makes FormClosing skip the confirmation. The control
        ' values are never written back, so the edits are dropped.
        ClearDirtyState()
        Me.Close()
    End Sub

    ' Closing event
    Private Sub FrmDatabaseSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only show confirm dialog in case of dirty state AND dirty confirm enable in config
        If isDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            ' Runs only when there are unsaved edits and the stored ShowDirtyDataConfirmation is
            ' on. The check reads the stored setting, not the checkbox, so an unsaved change to
            ' that checkbox has no effect yet. SaveSettings is attached as the helper's
            ' SaveChanges handler, and the closing event arguments are passed to it.
            With New FormClosingHelper(Me)
                AddHandler .SaveChanges, AddressOf SaveSettings
                .OnClosing(sender, e)
            End With
        End If
    End Sub


End Class
