Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.UI.Templates

Public Class FrmNewDatabaseEditor

	Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Editor)
	Public Sub New()

		MyBase.New()

		' This call is required by the designer.
		InitializeComponent()

		' The lists are filled here, after InitializeComponent has created the list controls.
		CntTemplateList.LoadTemplates()
		CntDatabaseTypeList.LoadDatabaseTypes()

	End Sub

	Private _DatabaseType As IDatabaseConnectionType
	Private _ManifestTemplate As IManifestTemplate

	Public ReadOnly Property DatabaseType As IDatabaseConnectionType
		Get
			Return _DatabaseType
		End Get
	End Property

	Public ReadOnly Property ManifestTemplate As IManifestTemplate
		Get
			Return _ManifestTemplate
		End Get
	End Property

	''' <summary>
	''' Runs for the Create button and for a double-click in either list. With no selected template
	''' the dialog closes as Cancel. Otherwise both selections are stored, and the template's
	''' PreDatabaseCreation fills a ValidationResult. Only a valid result gives OK. The database
	''' type is taken as is, without its own check.
	''' </summary>
	Private Sub AcceptForm() Handles BtnCreateDatabase.Click, CntTemplateList.ManifestTemplateDoubleClick, CntDatabaseTypeList.DatabaseTypeDoubleClick
		If CntTemplateList.SelectedTemplate IsNot Nothing Then
			_ManifestTemplate = CntTemplateList.SelectedTemplate
			_DatabaseType = CntDatabaseTypeList.SelectedDatabaseType
			Dim ValidationResult As New ValidationResult
			_ManifestTemplate.PreDatabaseCreation(ValidationResult)
			If ValidationResult.Valid = True Then
				DialogResult = DialogResult.OK
			Else
				' The chosen template and type stay stored even on this Cancel, so callers must
				' check DialogResult before reading them.
				DialogResult = DialogResult.Cancel
			End If
		Else
			DialogResult = DialogResult.Cancel
		End If
	End Sub

	Private Sub CancelForm(sender As Object, e As EventArgs) Handles BtnCancel.Click
		DialogResult = DialogResult.Cancel
	End Sub

	Private Sub FrmNewDatabaseEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		' Runs once the form is first displayed, so its final size is known.
		Me.ClampSizeWithinCurrentScreen()
	End Sub
End Class
