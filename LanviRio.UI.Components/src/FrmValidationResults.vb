Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language

''' <summary>
''' Dialog that shows whether validation passed, the validated path and the detailed result list.
''' All data comes in through the constructor and is read-only afterwards.
''' </summary>
Public Class FrmValidationResults
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.UiComponents)

    Private _ValidationResult As ValidationResult
    Private _Path As String
    Private _HeaderText As String

    ''' <summary>
    ''' A Nothing path is shown as the localized not-available text. validationResult must not be
    ''' Nothing, because LoadResults reads its Valid flag.
    ''' </summary>
    Public Sub New(ByVal validationResult As ValidationResult, ByVal path As String, ByVal headerText As String)
        ' Deze aanroep is vereist door de designer.
        Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        ' Geef hier eventuele initialisatiecode op.
        If path Is Nothing Then
            path = My.Resources.LangResource.NA
        End If
        Me.Text = My.Application.Info.Title
        _ValidationResult = validationResult
        _Path = path
        _HeaderText = headerText

        ' headerText goes to the label above the table, while the window caption is always the
        ' application title.
        LblAppName.Text = headerText

        LoadResults()
    End Sub

    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property

    Public ReadOnly Property HeaderText() As String
        Get
            Return _HeaderText
        End Get
    End Property

    ''' <summary>
    ''' Fills the controls from the stored values through the properties, so it runs only after the
    ''' constructor has set the fields.
    ''' </summary>
    Private Sub LoadResults()
        TxtPath.Text = Path
        If ValidationResult.Valid Then
            TxtResult.ForeColor = Color.Black
            TxtResult.BackColor = Color.LightGreen
            TxtResult.Text = My.Resources.LangResource.Succesfull
        Else
            TxtResult.ForeColor = Color.Black
            TxtResult.BackColor = Color.LightSalmon
            TxtResult.Text = My.Resources.LangResource.Failure
        End If
        CntValidationResultLIst.ValidationResult = ValidationResult
        ' Plain messages are listed only when validation succeeded; on failure only the errors and
        ' warnings enabled in the designer remain visible.
        CntValidationResultLIst.ShowMessages = ValidationResult.Valid
        ' Called last, so the list is built after its result and filter flags are set.
        CntValidationResultLIst.LoadList()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub

End Class
