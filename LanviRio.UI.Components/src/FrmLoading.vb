Imports LanviRio.Common.Helpers

''' <summary>
''' Progress window that starts the given action on a worker thread once shown and closes itself
''' when the action finishes.
''' </summary>
Public Class FrmLoading

    Private ReadOnly asyncAction As Action
    Private ReadOnly asyncProgressPercentage As Progress(Of Double)
    Private ReadOnly asyncProgressCustomText As Progress(Of String)

    Property PercentageDigits As Integer = 0

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(asyncAction As Action)

        InitializeComponent()
        Me.asyncAction = asyncAction
        ' Marquee here and with text progress because no percentage arrives; only the percentage
        ' overload shows a filling bar.
        PrbInProgress.Style = ProgressBarStyle.Marquee

    End Sub
    Public Sub New(asyncAction As Action, asyncProgressPercentage As Progress(Of Double))

        InitializeComponent()
        Me.asyncAction = asyncAction
        Me.asyncProgressPercentage = asyncProgressPercentage
        PrbInProgress.Style = ProgressBarStyle.Continuous

    End Sub
    Public Sub New(asyncAction As Action, asyncProgressCustomText As Progress(Of String))

        InitializeComponent()
        Me.asyncAction = asyncAction
        Me.asyncProgressCustomText = asyncProgressCustomText
        PrbInProgress.Style = ProgressBarStyle.Marquee

    End Sub


    ''' <summary>
    ''' Progress(Of T) raises this on the context that created it, normally the UI thread. E.g.
    ''' 42.567 with PercentageDigits 1 sets the bar to 43 and the text to 42.6%; a value outside the
    ''' bar's range makes setting Value throw.
    ''' </summary>
    Private Sub UpdateProgressBarPercentage(sender As Object, value As Double)
        PrbInProgress.Value = CInt(value)
        TlbMainProgress.Text = Math.Round(value, PercentageDigits) & "%"
    End Sub
    Private Sub UpdateProgressBarCustomText(sender As Object, value As String)
        TlbMainProgress.Text = value
    End Sub
    Private Async Sub FrmLoading_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        TlbMainProgress.Font = FontSizePercentageHelper.AdjustFont(TlbMainProgress.Font)

        ' Handlers attach only here, so reports made before the form is shown are not displayed.
        If asyncProgressPercentage IsNot Nothing Then
            AddHandler asyncProgressPercentage.ProgressChanged, AddressOf UpdateProgressBarPercentage
        End If
        If asyncProgressCustomText IsNot Nothing Then
            AddHandler asyncProgressCustomText.ProgressChanged, AddressOf UpdateProgressBarCustomText
        End If
        ' Without an action the form stays open until it is closed from outside.
        If asyncAction Is Nothing Then Return
        Await Task.Run(asyncAction)

        Me.Close()
    End Sub

End Class
