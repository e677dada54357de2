Imports System.Windows.Forms
Imports LanviRio.Common
Imports LanviRio.Common.Helpers

Public Class FrmNewDatabaseViewer
    Private ReadOnly FormHelp As FormHelpHelper
    Private _DatabaseType As Domain.IDatabaseConnectionType
    Private _ManifestTemplate As UI.Templates.IManifestTemplate
    Private _ManifestInfo As Domain.Manifest.ManifestInfo

    Private _CreateDesktopShortcut As Boolean 'Needs to be stored in this class as it is not dbaId specific.

    Public Sub New()

        ' Modal dialog whose read-only properties hold the user's choices; they are filled only
        ' when AcceptForm runs with a template selected, so callers should read them after
        ' ShowDialog returns OK.
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.ADMINISTRATION)
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        ' This call is required by the designer.
        InitializeComponent()

        ' The lists are filled only after InitializeComponent, since their controls do not exist
        ' before it.
        CntTemplateList.LoadTemplates()
        CntDatabaseTypeList.LoadDatabaseTypes()

        TxtName.Text = Common.Language.My.Resources.LangResource.MyDatabase

        ' Copies the checkbox's initial state (checked by the designer) so CreateDesktopShortcut
        ' is correct even if the user never toggles it.
        _CreateDesktopShortcut = ChkCreateDesktopShortcut.Checked

    End Sub

    Public ReadOnly Property DatabaseType() As Domain.IDatabaseConnectionType
        Get
            Return _DatabaseType
        End Get
    End Property


    Public ReadOnly Property ManifestTemplate() As UI.Templates.IManifestTemplate
        Get
            Return _ManifestTemplate
        End Get
    End Property

    Public ReadOnly Property ManifestInfo() As Domain.Manifest.ManifestInfo
        Get
            Return _ManifestInfo
        End Get
    End Property

    Public ReadOnly Property CreateDesktopShortcut() As Boolean
        Get
            Return _CreateDesktopShortcut
        End Get
    End Property

    ''' <summary>
    ''' Runs for the create button and for a double-click in either list. Assigning DialogResult
    ''' closes the modal form, so every path ends the dialog: OK only when a template is selected
    ''' and its validation passes, Cancel otherwise.
    ''' </summary>
    Private Sub AcceptForm() Handles BtnCreateDatabase.Click, CntTemplateList.ManifestTemplateDoubleClick, CntDatabaseTypeList.DatabaseTypeDoubleClick
        If CntTemplateList.SelectedTemplate IsNot Nothing Then
            'A template was selected.
            _ManifestTemplate = CntTemplateList.SelectedTemplate
            'A database type was selected
            _DatabaseType = CntDatabaseTypeList.SelectedDatabaseType
            'Get the manifest info from the window
            _ManifestInfo = New Domain.Manifest.ManifestInfo() With {
                .Name = TxtName.Text,
                .Description = TxtDescription.Text,
                .Administrator = TxtAdministrator.Text
            }

            Dim validationResult As New ValidationResult()

            ' The chosen template fills validationResult; its Valid flag alone decides OK or
            ' Cancel, and the fields set above stay assigned either way.
            _ManifestTemplate.PreDatabaseCreation(validationResult)

            If validationResult.Valid Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.Cancel
            End If
        Else
            'No template was selected. Most probaby the user doubleclicked on the blank area next to the templates.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub CancelForm(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ChkCreateDesktopShortcut_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCreateDesktopShortcut.CheckedChanged
        'Set the _CreateDesktopShortcut field according to the selected value in the GUI
        _CreateDesktopShortcut = ChkCreateDesktopShortcut.Checked
    End Sub

    Private Sub FrmNewDatabaseViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Done on Shown, once the form is on screen, so its size fits within the current screen.
        Me.ClampSizeWithinCurrentScreen()
    End Sub

End Class
