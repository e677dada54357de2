Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Filter

Public Class FrmSearchConditions
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#Region "Custom Code"

#Region "Windows Designer"

    Public Sub New(ByVal manifest As IManifest, ByVal filter As EntityFilter)

        ' Invoke FontSizePercentage  
        Me.Font = Global.LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        _Manifest = manifest
        _Filter = filter
        ' BtnOk has no Handles clause, so it is wired here; the parameterless handler is accepted
        ' through relaxed delegate conversion.
        AddHandler BtnOk.Click, AddressOf BtnOk_Click
        ' Runs only after the manifest and filter are stored, since ShowFilter reads both.
        ShowFilter()

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    Private _Manifest As IManifest
    Public ReadOnly Property Filter() As EntityFilter
        Get
            Return _Filter
        End Get
    End Property
    Private _Filter As New EntityFilter

#End Region

#Region "Methods"

    ''' <summary>
    ''' Shows the supplied filter; the designer makes the name box and the conditions read-only, so
    ''' nothing here writes back.
    ''' </summary>
    Private Sub ShowFilter()
        TxtDisplayName.Text = Filter.Name
        CntConditions.Manifest = Manifest
        CntConditions.ConditionContainer = Filter.ConditionRoot
        CntConditions.LoadConditionContainer()
    End Sub

#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Closes without setting DialogResult; AcceptButton also routes Enter to this button.
    ''' </summary>
    Private Sub BtnOk_Click()
        Me.Close()
    End Sub

#End Region

#End Region

End Class
