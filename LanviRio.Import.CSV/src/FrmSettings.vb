Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest

Public Class FrmSettings
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Import, "csv")

#Region "Constants"

    Private Const CONST_INFO_CACHE As String = "IMPORT_CSV_SelectedPath"

#End Region

#Region "Fields"

    ''' <summary>
    ''' Maps each encoding's display name to its encoding. The constructor's index checks assume the
    ''' combo box lists these keys in the order they are added here, so Default is 0 and UTF8 is 4.
    ''' </summary>
    Private ReadOnly encodingDisplayDict As New Dictionary(Of String, Text.Encoding)
    Private ReadOnly constructorDone As Boolean

#End Region

#Region "Constructor"

    Public Sub New(manifest As IManifest)
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()
        ' The manifest must be stored before GetCachedInfoOrDefault runs, because that method
        ' reads its DynamicObjectCache.
        Me._Manifest = manifest

        encodingDisplayDict.Add(My.Resources.LangResource._Default, System.Text.Encoding.Default)
        encodingDisplayDict.Add("ASCII", System.Text.Encoding.ASCII)
        encodingDisplayDict.Add("Unicode", System.Text.Encoding.Unicode)
        encodingDisplayDict.Add("UTF32", System.Text.Encoding.UTF32)
        encodingDisplayDict.Add("UTF8", System.Text.Encoding.UTF8)

        CmbEncoding.Items.AddRange(encodingDisplayDict.Keys.ToArray)

        'Cultures
        CmbCultureUsedForData.LoadCultures()

        'Default values
        Me._Info = GetCachedInfoOrDefault()
        ' Index 0 is the fallback when the remembered encoding is none of these exact instances.
        ' The checks below compare by reference, so if several match, the last one wins.
        CmbEncoding.SelectedIndex = 0
        If Me.Info.Encoding Is System.Text.Encoding.Default Then CmbEncoding.SelectedIndex = 0
        If Me.Info.Encoding Is System.Text.Encoding.ASCII Then CmbEncoding.SelectedIndex = 1
        If Me.Info.Encoding Is System.Text.Encoding.Unicode Then CmbEncoding.SelectedIndex = 2
        If Me.Info.Encoding Is System.Text.Encoding.UTF32 Then CmbEncoding.SelectedIndex = 3
        If Me.Info.Encoding Is System.Text.Encoding.UTF8 Then CmbEncoding.SelectedIndex = 4
        TxtDelimiter.CharValue = Me.Info.Delimiter
        TxtPath.Path = Me.Info.Path
        CmbCultureUsedForData.SelectedCulture = Me.Info.Culture
        ChkSkipFirstRow.Checked = Me.Info.SkipFirstRow
        ChkUseFirstRowAsColumnNames.Checked = Me.Info.UseFirstRowAsColumnNames

        Me.constructorDone = True
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Manifest As IManifest

    ''' <summary>
    ''' Holds the cached or default settings until OK replaces them, so callers should read it only
    ''' after a DialogResult of OK.
    ''' </summary>
    Public ReadOnly Property Info As CsvImportInfo

#End Region

#Region "Subs"

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' CmbEncoding is a drop-down list with an index always set, so its Text is always one of
        ' the dictionary keys.
        Dim newInfo As New CsvImportInfo(TxtDelimiter.CharValue, Me.encodingDisplayDict(CmbEncoding.Text), TxtPath.Path, ChkSkipFirstRow.Checked, ChkUseFirstRowAsColumnNames.Checked, CmbCultureUsedForData.SelectedCulture)

        If String.IsNullOrWhiteSpace(newInfo.Path) Then
            MessageBox.Show(My.Resources.LangResource.NoPathSelected, My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' ChrW(0) is the designer's initial delimiter and stands for "none entered," so it is
        ' rejected like an empty path.
        If newInfo.Delimiter = vbNullChar Then
            MessageBox.Show(My.Resources.LangResource.NoDelimiterSpecified, My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Me._Info = newInfo
        ' The settings are cached only on a successful OK, so the next dialog for the same
        ' manifest opens with them.
        Me.Manifest.DynamicObjectCache(CONST_INFO_CACHE) = Me.Info

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the settings last accepted with OK; otherwise it returns a new default
    ''' CsvImportInfo. The CType throws if the key holds another type.
    ''' </summary>
    Private Function GetCachedInfoOrDefault() As CsvImportInfo
        Dim returnValue As CsvImportInfo
        If Me.Manifest.DynamicObjectCache.ContainsKey(CONST_INFO_CACHE) Then
            returnValue = CType(Me.Manifest.DynamicObjectCache(CONST_INFO_CACHE), CsvImportInfo)
        Else
            returnValue = New CsvImportInfo
        End If

        Return returnValue
    End Function

#End Region

End Class
