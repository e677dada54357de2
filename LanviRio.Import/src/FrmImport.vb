Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Manifest

''' <summary>
''' The mapping form for a table that an import plug-in has already read (another SQLite database,
''' an APPro7 address book): FrmDatasetMapping with a toolbar to preview the data and to start the
''' import once the mapping allows it. The source path is shown in the title.
''' </summary>
Public Class FrmImport : Inherits FrmDatasetMapping

    Private WithEvents TlbMain As ToolStrip
    Private WithEvents TlbMainViewData As ToolStripButton
    Private WithEvents TlbMainImportData As ToolStripButton

    Public Sub New(ByVal manifest As IManifest, ByVal dt As DataTable, ByVal source As String)
        MyBase.New(manifest, dt)

        TlbMainViewData = New ToolStripButton(My.Resources.LangResource.ViewData) With {.Name = "TlbMainViewData"}
        ' Import stays off until the mapping allows it (ImportAllowedChanged).
        TlbMainImportData = New ToolStripButton(My.Resources.LangResource.ImportData) With {.Name = "TlbMainImportData", .Enabled = False}
        ' Items added after construction: Mono paints no captions for items given to the ToolStrip constructor.
        TlbMain = New ToolStrip() With {.Name = "TlbMain"}
        TlbMain.Items.AddRange({TlbMainViewData, New ToolStripSeparator, TlbMainImportData})
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        Controls.Add(TlbMain)
        ' Sent to the back so it docks above the split container.
        TlbMain.SendToBack()

        SetFromText(source)
    End Sub

    Private Sub AllowedImportChanged(allowed As Boolean) Handles MyBase.ImportAllowedChanged
        TlbMainImportData.Enabled = allowed
    End Sub

    Private Sub OnDataChanged(valid As Boolean) Handles MyBase.DataChanged
        TlbMainViewData.Enabled = valid
    End Sub

    Private Sub TlbMainImportData_Click(sender As Object, e As EventArgs) Handles TlbMainImportData.Click
        ImportButtonClick()
    End Sub

    Private Sub TlbMainViewData_Click(sender As Object, e As EventArgs) Handles TlbMainViewData.Click
        Using frm As New FrmViewData(Datatable, "import")
            frm.ShowDialog()
        End Using
    End Sub
End Class
