Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Manifest

Public Class FrmNewFilter

    ''' <summary>
    ''' Stays False until InitializeFilter finishes, so TextChanged events raised while the designer
    ''' code and InitializeFilter fill the text box do not overwrite _FilterName.
    ''' </summary>
    Private isLoaded As Boolean = False
    Private ReadOnly FormHelp As LanviRio.Common.FormHelpHelper = New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.Viewer)

    Private _Manifest As IManifest

    ''' <summary>
    ''' Shown as the suggested name and returned unchanged if the user never edits the text box.
    ''' </summary>
    Private _FilterName As String = My.Resources.LangResource.NewFilterDefaultName
    ''' <summary>
    ''' A new, empty container for each dialog, handed to CntConditions in InitializeFilter so that
    ''' FilterConditionContainer returns the same instance the condition manager was given.
    ''' </summary>
    Private _FilterConditionContainer As ConditionContainer = New ConditionContainer

    Public Sub New(manifest As IManifest)
        MyBase.New()
        Font = FontSizePercentageHelper.AdjustFont(Font)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Must be set before InitializeFilter, which passes it on to CntConditions.
        _Manifest = manifest

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitializeFilter()
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property FilterName As String
        Get
            Return _FilterName
        End Get
    End Property

    Public ReadOnly Property FilterConditionContainer As ConditionContainer
        Get
            Return _FilterConditionContainer
        End Get
    End Property

    Private Sub InitializeFilter()
        TxtDisplayName.MaxLength = 259
        TxtDisplayName.Text = Me.FilterName

        CntConditions.Manifest = Me.Manifest
        CntConditions.ConditionContainer = Me.FilterConditionContainer
        ' Runs only after Manifest and ConditionContainer are assigned, so loading sees both.
        CntConditions.LoadConditionContainer()

        isLoaded = True
    End Sub

    Private Sub TxtDisplayName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtDisplayName.TextChanged
        ' Updates on every edit, even if the dialog is later cancelled, so callers should check
        ' DialogResult before using FilterName.
        If isLoaded Then _FilterName = TxtDisplayName.Text
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmSearch_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Selecting the whole default name lets the first keystroke replace it.
        TxtDisplayName.Focus()
        TxtDisplayName.SelectAll()
    End Sub


    Private Sub TxtDisplayName_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtDisplayName.KeyDown
        ' Enter on a blank or whitespace-only name does nothing; otherwise it runs the OK path
        ' with the text box as sender.
        If e.KeyCode = Keys.Enter And Not String.IsNullOrWhiteSpace(TxtDisplayName.Text) Then
            BtnOk_Click(sender, e)
        End If
    End Sub
End Class
