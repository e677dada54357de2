Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language.Helpers
Imports LanviRio.Settings.Editor.Local

''' <summary>
'''     Dialog that contains the local settings.
''' </summary>
Public Class FrmLocalSettings
    ''' <summary>
    ''' Set by SetDirtyState and cleared by ClearDirtyState. The FormClosing handler reads it to
    ''' decide whether to ask about unsaved edits.
    ''' </summary>
    Private isDirty As Boolean = False
    ''' <summary>
    ''' Maps each colour-scheme display text to the number stored in the settings. The combo items
    ''' are exactly these keys, so SaveColorTab can look the value up by the combo's text.
    ''' </summary>
    Private ReadOnly colorSchemeDict As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps a font-size label such as "120%" to its percentage. The combo is filled by enumerating
    ''' this dictionary, and the selection is found with Values.IndexOf, so both depend on the same
    ''' order.
    ''' </summary>
    Private ReadOnly fontSizeDict As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' Keyed by the combo item index that Items.Add returns, so the selected index leads straight
    ''' back to its culture.
    ''' </summary>
    Private _
        languageNameDict As _
            New Dictionary(Of Integer, Globalization.CultureInfo)

    'Context-Sensitive-Help Manager
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.EditorApplication)
    ''' <summary>
    '''     Creates a new dialog for showing the local settings.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich
        InitializeComponent()

        '****************************************************************************************************************
        '* Skaliert die Statusleisten, die Größenverhältnisse bleiben dabei erhalten
        '****************************************************************************************************************
        Using g As Drawing.Graphics = CreateGraphics()
            ImageScalingHelper.ScaleStatusStrip(StaSettings, g)
        End Using

        '****************************************************************************************************************
        '* Einstellung der Schriftgröße des Formsen
        '****************************************************************************************************************
        Font = FontSizePercentageHelper.AdjustFont(Font)
        ' Add any initialization after the InitializeComponent() call.

        'Load Settings
        LoadSettings()

        'Width more uniform
        Dim uniformWith = CInt(Width*0.4)

        ' Fixes the label column of each settings table to the same width, 40% of the form width,
        ' so the controls line up across tabs. For example, a form 600 pixels wide gives a
        ' 240-pixel label column.
        With TlpStartup
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = uniformWith
        End With
        With TlpMessages
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = uniformWith
        End With
        With TlpFontSize
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = uniformWith
        End With

        With TlpInterfaceLanguage
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = uniformWith
        End With

        With TlpThemeColors
            .ColumnStyles(0).SizeType = SizeType.Absolute
            .ColumnStyles(0).Width = uniformWith
        End With
    End Sub

    ''' <summary>
    '''     Loads all local settings into the UI elements.
    ''' </summary>
    Private Sub LoadSettings()
        ' Each Load method fills its controls first and only then attaches SetDirtyState. Setting
        ' the initial values therefore does not mark the dialog as changed.
        LoadGeneralTab()
        LoadInternationalTab()
        LoadFontTab()
        LoadColorTab()
    End Sub

    ''' <summary>
    ''' Writes every tab back into KeyValueSettings.Instance. Clearing the dirty flag afterwards
    ''' stops the closing handler from prompting for edits that have just been stored.
    ''' </summary>
    Private Sub SaveSettings()
        SaveGeneralTab()
        SaveInternationalTab()
        SaveFontTab()
        SaveColorTab()
        'Save is also cancel
        ClearDirtyState()
    End Sub

    Private Sub LoadGeneralTab()
        Dim s = KeyValueSettings.Instance

        ChkStartupShowSplashscreen.Checked = s.MainForm.ShowSplashScreen
        ChkStartupCheckForUpdates.Checked = s.MainForm.CheckForUpdatesAtStartup
        ChkMessageUnsavedChanges.Checked = s.MainForm.ShowDirtyDataConfirmation
        ChkMessageAppExit.Checked = s.MainForm.ShowAppExitConfirmation

        'Add EventHandlers
        AddHandler ChkStartupShowSplashscreen.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkStartupCheckForUpdates.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkMessageUnsavedChanges.CheckedChanged, AddressOf SetDirtyState
        AddHandler ChkMessageAppExit.CheckedChanged, AddressOf SetDirtyState
    End Sub

    Private Sub LoadInternationalTab()
        Dim s = KeyValueSettings.Instance

        Dim languages = LanguageHelper.GetAllAvailableLanguages
        CmbUiLanguage.Items.Clear()
        '1. Add "Automatic"
        languageNameDict.Add(CmbUiLanguage.Items.Add(My.Resources.LangResource.Automatic),
                             Globalization.CultureInfo.GetCultureInfo(String.Empty))
        For Each lang As Globalization.CultureInfo In languages
            languageNameDict.Add(CmbUiLanguage.Items.Add(lang.DisplayName), lang)
        Next

        '2. Match UI Language
        If KeyValueSettings.Instance.MainForm.AppLanguage <> String.Empty Then
            ' An unknown or malformed stored name makes GetCultureInfo throw. The Catch then falls
            ' back to Automatic instead of failing while the dialog is being built.
            Try
                Dim selectedLanguage As Globalization.CultureInfo =
                        Globalization.CultureInfo.GetCultureInfo(KeyValueSettings.Instance.MainForm.AppLanguage)

                ' The keys were added as 0, 1, 2… in order, so a culture's position in the values
                ' list is taken as its combo index.
                If languageNameDict.Values.ToList.Contains(selectedLanguage) Then
                    CmbUiLanguage.SelectedIndex = languageNameDict.Values.ToList.IndexOf(selectedLanguage)
                Else
                    CmbUiLanguage.SelectedIndex = 0
                    'Automatic
                End If
            Catch ex As Exception
                CmbUiLanguage.SelectedIndex = 0
                'Automatic
            End Try
        Else
            CmbUiLanguage.SelectedIndex = 0
            'Automatic
        End If

        'Add EventHandlers
        AddHandler CmbUiLanguage.SelectedIndexChanged, AddressOf SetDirtyState
    End Sub

    Private Sub LoadFontTab()
        Dim s = KeyValueSettings.Instance
        fontSizeDict.Clear()
        fontSizeDict.Add("100%", 100)
        fontSizeDict.Add("110%", 110)
        fontSizeDict.Add("120%", 120)
        fontSizeDict.Add("130%", 130)
        fontSizeDict.Add("140%", 140)
        fontSizeDict.Add("150%", 150)
        ' A stored percentage outside the presets, for example 125, gets an extra entry whose
        ' label is "125" followed by the Custom text. It becomes the seventh item, index 6, so the
        ' value can be shown and saved unchanged.
        If fontSizeDict.Values.Contains(s.MainForm.ApplicationFontPercentage) = False Then
            fontSizeDict.Add(
                s.MainForm.ApplicationFontPercentage.ToString() + My.Resources.LangResource.Custom,
                s.MainForm.ApplicationFontPercentage)
        End If

        For Each fontSize As KeyValuePair(Of String, Integer) In fontSizeDict
            CmbAppFontSize.Items.Add(fontSize.Key)
        Next
        ' Always finds a match, because a missing percentage was added just above.
        CmbAppFontSize.SelectedIndex = fontSizeDict.Values.ToList.IndexOf(s.MainForm.ApplicationFontPercentage)

        'Add EventHandlers
        AddHandler CmbAppFontSize.SelectedIndexChanged, AddressOf SetDirtyState
    End Sub


    Private Sub LoadColorTab()
        Dim s = KeyValueSettings.Instance

        colorSchemeDict.Clear()
        colorSchemeDict.Add(My.Resources.LangResource.LightDefault, 0)
        colorSchemeDict.Add(My.Resources.LangResource.Dark, 1)
        colorSchemeDict.Add(My.Resources.LangResource.System, 2)

        For Each colorScheme As KeyValuePair(Of String, Integer) In colorSchemeDict
            CmbColorScheme.Items.Add(colorScheme.Key)
        Next

        ' A stored scheme number outside 0–2, for example 5, selects index 0, the light default.
        If colorSchemeDict.ContainsValue(s.MainForm.ColorScheme) Then
            CmbColorScheme.SelectedIndex = colorSchemeDict.Values.ToList.IndexOf(s.MainForm.ColorScheme)
        Else
            CmbColorScheme.SelectedIndex = 0
        End If

        'Add EventHandlers
        AddHandler CmbColorScheme.SelectedIndexChanged, AddressOf SetDirtyState
    End Sub

    Private Sub SaveGeneralTab()
        Dim s = KeyValueSettings.Instance

        s.MainForm.ShowSplashScreen = ChkStartupShowSplashscreen.Checked
        s.MainForm.CheckForUpdatesAtStartup = ChkStartupCheckForUpdates.Checked
        s.MainForm.ShowDirtyDataConfirmation = ChkMessageUnsavedChanges.Checked
        s.MainForm.ShowAppExitConfirmation = ChkMessageAppExit.Checked
    End Sub

    Private Sub SaveInternationalTab()
        Dim s = KeyValueSettings.Instance
        ' Saves the culture name for the selected index, which is an empty string when Automatic
        ' is chosen.
        s.MainForm.AppLanguage = languageNameDict(CmbUiLanguage.SelectedIndex).Name
    End Sub

    Private Sub SaveFontTab()
        Dim s = KeyValueSettings.Instance
        ' The combo is a DropDownList filled from the dictionary keys, so its text is always one
        ' of those keys.
        s.MainForm.ApplicationFontPercentage = fontSizeDict(CmbAppFontSize.Text)
    End Sub

    Private Sub SaveColorTab()
        Dim s = KeyValueSettings.Instance
        s.MainForm.ColorScheme = colorSchemeDict(CmbColorScheme.Text)
    End Sub

    Private Sub SetDirtyState(sender As Object, e As EventArgs)
        isDirty = True
        ' Enabling the status label serves as the visible unsaved-changes marker, and
        ' ClearDirtyState disables it again.
        StaSettingsIsDirty.Enabled = True
    End Sub

    Private Sub ClearDirtyState()
        isDirty = False
        StaSettingsIsDirty.Enabled = False
    End Sub

    ''' <summary>
    ''' SaveSettings clears the dirty state before Close, so FormClosing does not prompt.
    ''' </summary>
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        SaveSettings()
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Dropping the dirty state first makes the following Close discard the edits without
        ' asking.
        ClearDirtyState()
        Close()
    End Sub

    Private Sub FrmDatabaseSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Prompts only when there are edits and the stored confirmation setting is on, not the
        ' checkbox's current state. SaveSettings is attached to the helper's SaveChanges event, so
        ' saving from the prompt takes the same path as OK.
        If (isDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation) Then
            Dim closingHelper As New FormClosingHelper(Me)
            AddHandler closingHelper.SaveChanges, AddressOf SaveSettings

            closingHelper.OnClosing(sender, e)
        End If
    End Sub
End Class
