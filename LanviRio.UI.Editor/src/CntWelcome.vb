''' <summary>
''' Welcome panel whose two buttons only re-raise their clicks as NewDatabaseClicked and
''' OpenDatabaseClicked, so the host decides how a database is created or opened. The constructor
''' sets the localized caption, puts the application title into the description text, then enlarges
''' the label and button fonts and rescales both button images.
''' </summary>
Public Class CntWelcome

    Public Event NewDatabaseClicked As NewDatabaseClickedEventHandler
    Public Event OpenDatabaseClicked As OpenDatabaseClickedEventHandler

    Public Sub New()

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent-Aufruf hinzu.

        Text = My.Resources.LangResource.Welcome

        ' The resource text for LblDesc supplies the {0} placeholder that receives the application
        ' title; text without one is left as it is.
        LblDesc.Text = String.Format(LblDesc.Text, My.Application.Info.Title)

        ' This one Graphics from the control is handed to both image scaling calls, so the two
        ' images scale against the same display.
        Dim g As Graphics = Me.CreateGraphics

        LblDesc.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(LblDesc.Font)
        BtnNewDatabase.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(BtnNewDatabase.Font)
        BtnOpenDatabase.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(BtnOpenDatabase.Font)

        BtnNewDatabase.Image = LanviRio.Common.Helpers.ImageScalingHelper.ScaleImage(BtnNewDatabase.Image, g)
        BtnOpenDatabase.Image = LanviRio.Common.Helpers.ImageScalingHelper.ScaleImage(BtnOpenDatabase.Image, g)
        g.Dispose()
    End Sub

    Private Sub BtnNewDatabase_Click(sender As Object, e As EventArgs) Handles BtnNewDatabase.Click
        ' The button is passed on as sender, so handlers receive the button, not this panel.
        RaiseEvent NewDatabaseClicked(sender, e)
    End Sub

    Private Sub BtnOpenDatabase_Click(sender As Object, e As EventArgs) Handles BtnOpenDatabase.Click
        RaiseEvent OpenDatabaseClicked(sender, e)
    End Sub

    Public Delegate Sub OpenDatabaseClickedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub NewDatabaseClickedEventHandler(sender As Object, e As EventArgs)
End Class
