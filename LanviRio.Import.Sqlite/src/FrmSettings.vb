Imports System.ComponentModel
Imports LanviRio.Common
Imports LanviRio.Import.Sqlite.My.Resources
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components

''' <summary>
''' Lets the user pick an SQLite file and one of its tables. Each path change reloads the table list
''' and turns the OK button on or off. OK stores the choice in Info, which the caller reads after
''' the dialog returns OK.
''' </summary>
Public Class FrmSettings
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.LanviRio, "sqlite")

    Public Sub New(manifest As Domain.Manifest.IManifest)

        ' The font is adjusted before InitializeComponent so that the designer's font-based
        ' autoscaling lays out the controls for the adjusted size.
        Font = FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()

        Me.Manifest = manifest
    End Sub

    Public Property Manifest As Domain.Manifest.IManifest
    Public ReadOnly Property Info As SqliteImportInfo

    Private Sub TxtPath_PathChanged(sender As Object, e As EventArgs) Handles TxtPath.PathChanged
        _Info = Nothing

        CmbTable.Enabled = False
        BtnOk.Enabled = False
        CmbTable.Items.Clear()

        If TxtPath.Path IsNot Nothing Then
            Dim import As New DAL.SQLite.Import.ImportSqliteController(TxtPath.Path)
            Dim tables = import.GetDatabaseTables()

            ' Nothing means reading the table list failed, so the controller's validation result
            ' is shown and the combo box and OK button stay disabled.
            If tables Is Nothing Then
                Using frm As New FrmValidationResults(import.ValidationResult, import.Path, LangResource.SQLiteImportError)
                    frm.ShowDialog()
                End Using
                Return
            End If

            CmbTable.Items.Clear()
            For Each item In tables
                CmbTable.Items.Add(item)
            Next

            If CmbTable.Items.Count > 0 Then
                CmbTable.SelectedIndex = 0
                CmbTable.Enabled = True
                BtnOk.Enabled = True
            Else
                ' An empty database gets a placeholder entry, so the disabled list shows a message
                ' instead of being blank.
                CmbTable.Items.Add(LangResource.NoDatabaseTablesFound)
                CmbTable.SelectedIndex = 0
                CmbTable.Enabled = False
                BtnOk.Enabled = False
            End If
        End If
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' Info is set before DialogResult because assigning DialogResult closes the modal dialog,
        ' and the caller reads Info right after that.
        _Info = New SqliteImportInfo(TxtPath.Path, CmbTable.Text)
        DialogResult = DialogResult.OK
    End Sub
End Class
