Imports System.ComponentModel
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Common.Helpers

''' <summary>
''' Start pane whose three buttons only raise events, leaving it to the host to decide what
''' creating, opening or editing a database does.
''' </summary>
Public Class PanWelcome
    Inherits PanBase

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' do not close, just hide
        AddHandler FormClosing, Sub(sender As Object, e As FormClosingEventArgs)
                                    ' User closes are cancelled so the pane stays open, unless
                                    ' ignoreCloseReason is set, and closes for other reasons go
                                    ' through.
                                    If Not ignoreCloseReason And e.CloseReason = CloseReason.UserClosing Then
                                        e.Cancel = True
                                    End If
                                End Sub

        Me.Text = LangResource.Welcome

        ' The label's resource text is used as a format string, with the application title put in
        ' place of {0}.
        LblDesc.Text = String.Format(LblDesc.Text, My.Application.Info.Title)

        'Aspekt-Ratio beibehalten, wenn Font skaliert wird
        Dim gg As Graphics = CreateGraphics()

        'Schrift anpassen
        LblDesc.Font = FontSizePercentageHelper.AdjustFont(LblDesc.Font)
        ' The label and all three buttons go through the same font helper, so their sizes stay in
        ' proportion.
        BtnNewDatabase.Font = FontSizePercentageHelper.AdjustFont(BtnNewDatabase.Font)
        BtnOpenDatabase.Font = FontSizePercentageHelper.AdjustFont(BtnOpenDatabase.Font)
        BtnDatabaseEditor.Font = FontSizePercentageHelper.AdjustFont(BtnDatabaseEditor.Font)

        'Bild anpassen
        BtnNewDatabase.Image = ImageScalingHelper.ScaleImage(BtnNewDatabase.Image, gg)
        ' The button images are scaled with the pane's Graphics object, which is created once
        ' above and shared by all three calls.
        BtnDatabaseEditor.Image = ImageScalingHelper.ScaleImage(BtnDatabaseEditor.Image, gg)
        BtnOpenDatabase.Image = ImageScalingHelper.ScaleImage(BtnOpenDatabase.Image, gg)
        gg.Dispose()

    End Sub

#Region "Main - Events"

    ''' <summary>
    ''' Each event is raised with the clicked button as sender, not the pane.
    ''' </summary>
    Public Event NewDatabaseClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event OpenDatabaseClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DatabaseEditorClicked(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Settings"

    Private Sub BtnNewDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewDatabase.Click
        RaiseEvent NewDatabaseClicked(sender, e)
    End Sub

    Private Sub BtnOpenDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpenDatabase.Click
        RaiseEvent OpenDatabaseClicked(sender, e)
    End Sub

    Private Sub BtnDatabaseEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDatabaseEditor.Click
        RaiseEvent DatabaseEditorClicked(sender, e)
    End Sub

#End Region

    Private Sub PanWelcome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Q Then
            MessageBox.Show(GbxMain.Location.ToString())
        End If
    End Sub
End Class
