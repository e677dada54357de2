Imports System.ComponentModel
Imports LanviRio.Common
Imports LanviRio.UI.Components
''' <summary>
''' Shows a read-only preview of a table in a grid. The constructor keeps a copy of at most
''' MAX_ITEMS rows, and the Disposed handler clears that copy.
''' </summary>
Public Class FrmViewData
    Private ReadOnly FormHelp As FormHelpHelper
    Private Const MAX_ITEMS As Integer = 100
    Private dtTopN As DataTable

    Public Sub New(ByVal dt As DataTable, ByVal F1HelpFormAppendix As String)
        ' The font is adjusted before InitializeComponent, so the designer layout is built with
        ' the adjusted font.
        Me.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        ' This call is required by the designer.
        InitializeComponent()
        ' The label's resource text is used as a format string, so the limit it shows always
        ' matches MAX_ITEMS.
        LblDescription.Text = String.Format(LblDescription.Text, MAX_ITEMS)
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' Beim Aufruf von FormHelpHelper wird automatisch STRG+H auf das aktuelle Formular gemappt
        FormHelp = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Main, F1HelpFormAppendix)
        ' For a null or empty table, the grid stays unbound and dtTopN stays Nothing.
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            'show up to 100 records for preview:
            dtTopN = dt.Rows.Cast(Of DataRow)().Take(MAX_ITEMS).CopyToDataTable()
            ' The grid binds to the copy. For example, a 250-row table shows only its first 100
            ' rows.
            DgvData.DataSource = dtTopN
            For Each col As DataGridViewColumn In DgvData.Columns
                col.Width = 150
            Next
        End If
    End Sub
    ''' <summary>
    ''' releases the ressources
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmViewData_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Only the preview copy is cleared, and the caller's table is left untouched.
        If Not dtTopN Is Nothing Then
            dtTopN.Clear()
            dtTopN = Nothing
        End If
    End Sub
End Class
