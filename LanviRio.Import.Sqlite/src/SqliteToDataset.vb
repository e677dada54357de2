Imports System.Data
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Components

''' <summary>
''' Holds the chosen database path and table, and loads that table into a DataTable. SqliteToDataset
''' either takes this info from its constructor or asks for it with FrmSettings. It then reads the
''' table through ImportSqliteController while FrmLoading is shown.
''' </summary>
Public Class SqliteImportInfo
    Public Sub New()

    End Sub
    Public Sub New(path As String, table As String)
        _Path = path
        _Table = table
    End Sub

    Public ReadOnly Property Path As String
    Public ReadOnly Property Table As String
End Class

Public Class SqliteToDataset
    ''' <summary>
    ''' True only when the info came from the constructor, which makes GetDatatableFromSqliteFile skip
    ''' the settings dialog.
    ''' </summary>
    Private ReadOnly predefinedInfo As Boolean = False

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public Sub New(manifest As IManifest, info As SqliteImportInfo)
        _Manifest = manifest
        _Info = info
        predefinedInfo = True
    End Sub

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Info As SqliteImportInfo

    Public Function GetDatatableFromSqliteFile() As DataTable
        Dim result As DialogResult

        If predefinedInfo Then
            result = DialogResult.OK
        Else
            Dim frmInfo = New FrmSettings(Manifest)
            result = frmInfo.ShowDialog()
            ' Info is copied before Dispose, and it is Nothing when the dialog was cancelled.
            _Info = frmInfo.Info
            frmInfo.Dispose()
        End If

        If result = DialogResult.OK Then
            Dim datatable As DataTable = Nothing
            Dim progress As New Progress(Of String)
            Dim importSqlite As New DAL.SQLite.Import.ImportSqliteController(Info.Path)
            Dim validationResult As ValidationResult = Nothing

            Dim frm = New FrmLoading(
                Sub()
                    ' The lambda fills the captured local, which is read only after ShowDialog
                    ' returns.
                    datatable = importSqlite.GetDatatable(Me.Info.Table)
                    validationResult = importSqlite.ValidationResult
                End Sub)

            frm.ShowDialog()
            frm.Dispose()

            Return datatable
        Else
            Return Nothing
        End If
    End Function
End Class
