Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings.Viewer

Public Class FrmDatabaseSettings
	Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

	''' <summary>
	''' Set by the TextChanged and CheckStateChanged handlers on any edit, and cleared by saving or
	''' Cancel; FormClosing reads it to decide whether to ask before discarding changes.
	''' </summary>
	Private isDirty As Boolean = False

	Public Sub New(manifest As IManifest)
		InitializeComponent()

		Dim g As Graphics = CreateGraphics()
        ImageScalingHelper.ScaleStatusStrip(StaSettings, g)
		g.Dispose()
		Font = FontSizePercentageHelper.AdjustFont(Font)

		' Must be assigned before LoadSettings runs, because the tab loaders read the manifest
		' through the Manifest property.
		_Manifest = manifest

		If Not manifest.DatabaseConnection.SupportBackups Then
			' Removing the page only hides it; LoadBackupsTab and SaveBackupsTab still run on its
			' checkboxes, so OK writes back the same values that were loaded.
			TabSettings.TabPages.Remove(TabBackups)
		End If

		LoadSettings()
	End Sub

	Private _Manifest As IManifest
	Public ReadOnly Property Manifest As IManifest
		Get
			Return _Manifest
		End Get
	End Property

#Region "Settings"
	Private Sub LoadSettings()
		LoadInfoTab()
		LoadBackupsTab()
	End Sub

	''' <summary>
	''' Clearing the dirty state last means a Close right after saving finds isDirty False and skips
	''' the discard prompt.
	''' </summary>
	Private Sub SaveSettings()
		SaveInfoTab()
		SaveBackupsTab()

		ClearDirtyState()
	End Sub

#Region "Info tab"
	Private Sub LoadInfoTab()
		Dim manifestInfo = Manifest.Info

		' AllowDatabaseOverwrite picks the source: when True, the fields are editable and filled
		' from the database key-value settings; when False, they are read-only and show the
		' manifest's own values.
		TxtInfoName.ReadOnly = Not manifestInfo.AllowDatabaseOverwrite
		TxtInfoDescription.ReadOnly = Not manifestInfo.AllowDatabaseOverwrite
        TxtInfoAdministrator.ReadOnly = Not manifestInfo.AllowDatabaseOverwrite

        LblMessageInfoFromManifest.Visible = Not manifestInfo.AllowDatabaseOverwrite
        LblMessageInfoChangedRequireReload.Visible = manifestInfo.AllowDatabaseOverwrite

		TxtInfoId.Text = Manifest.Id.ToString

		If manifestInfo.AllowDatabaseOverwrite Then
			Dim k As Database.ManifestInfoKeyValueContainer = Database.KeyValueSettings.Instance.ManifestInfo

			TxtInfoName.Text = k.Name
			TxtInfoDescription.Text = k.Description
            TxtInfoAdministrator.Text = k.Administrator

            ' Handlers are attached only after the initial Text assignments, so filling the fields
            ' does not mark the form dirty; read-only fields never get handlers.
            AddHandler TxtInfoName.TextChanged, AddressOf SetDirtyState
			AddHandler TxtInfoDescription.TextChanged, AddressOf SetDirtyState
            AddHandler TxtInfoAdministrator.TextChanged, AddressOf SetDirtyState
		Else
			TxtInfoName.Text = manifestInfo.Name
			TxtInfoDescription.Text = manifestInfo.Description
            TxtInfoAdministrator.Text = manifestInfo.Administrator
        End If
    End Sub
#End Region

#Region "Backups tab"
	Private Sub LoadBackupsTab()
		ChkAutoBackup.Checked = Database.KeyValueSettings.Instance.EntityForm.BackupOnDatabaseOpen
		ChkNotifyExcessiveBackups.Checked = Database.KeyValueSettings.Instance.EntityForm.BackupNotifyOnExcessiveAmount

		AddHandler ChkAutoBackup.CheckStateChanged, AddressOf SetDirtyState
		AddHandler ChkNotifyExcessiveBackups.CheckStateChanged, AddressOf SetDirtyState
	End Sub
#End Region

#Region "Save"
	Private Sub SaveInfoTab()
		' When overwrite is not allowed nothing is written, which matches the read-only fields.
		If Manifest.Info.AllowDatabaseOverwrite Then
			Dim k As Database.ManifestInfoKeyValueContainer = Database.KeyValueSettings.Instance.ManifestInfo

			k.Name = TxtInfoName.Text
            k.Description = TxtInfoDescription.Text
            k.Administrator = TxtInfoAdministrator.Text
        End If
	End Sub

	Private Sub SaveBackupsTab()
		Database.KeyValueSettings.Instance.EntityForm.BackupOnDatabaseOpen = ChkAutoBackup.Checked
		Database.KeyValueSettings.Instance.EntityForm.BackupNotifyOnExcessiveAmount = ChkNotifyExcessiveBackups.Checked
	End Sub
#End Region
#End Region

#Region "Dirty state"
	''' <summary>
	''' The dirty marker in the status strip is shown by enabling its label rather than by changing
	''' its text.
	''' </summary>
	Private Sub SetDirtyState(sender As Object, e As EventArgs)
		isDirty = True
		StaSettingsIsDirty.Enabled = True
	End Sub

	Private Sub ClearDirtyState()
		isDirty = False
		StaSettingsIsDirty.Enabled = False
	End Sub
#End Region

#Region "Dialog buttons"
	Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
		SaveSettings()

		Close()
	End Sub

	Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
		' Clearing isDirty before Close makes FormClosing skip the prompt, so Cancel discards
		' edits without asking, while closing from the title bar keeps the prompt.
		ClearDirtyState()

		Close()
	End Sub
#End Region

	Private Sub FrmDatabaseSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		' The prompt appears only when there are edits and the local setting asks for
		' confirmation; choosing to save runs SaveSettings through the SaveChanges handler.
		If isDirty And Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
			Dim fh As New FormClosingHelper(Me)
			AddHandler fh.SaveChanges, Sub() SaveSettings()

			fh.OnClosing(sender, e)
		End If
	End Sub

	Private Sub FrmDatabaseSettings_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		' Focus goes to the name only when it can be edited.
		If Manifest.Info.AllowDatabaseOverwrite Then
			TxtInfoName.Focus()
		End If
	End Sub
End Class
