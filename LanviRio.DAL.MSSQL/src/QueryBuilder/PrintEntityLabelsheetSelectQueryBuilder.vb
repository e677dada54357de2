Imports Microsoft.Data

Namespace QueryBuilder
''' <summary>
''' Builds read commands for label-sheet templates from one shared column list and ordering.
''' GetSelectQuery returns every template sorted by name, and GetSelectByIdQuery returns the same
''' columns filtered to one Id. Both return identical columns in identical order, so one reader can
''' map the results of either.
''' </summary>
Public Class PrintEntityLabelsheetSelectQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Lists every column written by the insert and update builders, plus Id and Modified; add a
    ''' column here when adding one there.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT Id,Name,Description,IsPrinterConfigured,PrinterName,PaperName,FontRaw,CopiesPerLabel,LabelText,LabelTextHorAlign,LabelTextVerAlign,LabelTextSizeToFit,SortOrder,SortField,LabelsheetName,LabelsheetCategory,LabelsheetRows,LabelsheetColumns,LabelsheetLabelSizeWidth,LabelsheetLabelSizeHeight,LabelsheetLabelRowSpacing,LabelsheetLabelColumnSpacing,LabelsheetZeroPointTopLeftX,LabelsheetZeroPointTopLeftY,LabelsheetLandscape,Modified FROM tbl_print_entity_labelsheet"
    Private Const BASE_ORDER_SQL As String = "ORDER BY Name ASC"

    Public Function GetSelectQuery() As SqlClient.SqlCommand

        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText = $"{BASE_SELECT_SQL} {BASE_ORDER_SQL}"

        'Herausgeben
        Return cmd

    End Function

    ''' <summary>
    ''' An unknown Id yields an empty result set.
    ''' </summary>
    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlClient.SqlCommand

        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText = $"{BASE_SELECT_SQL} WHERE tbl_print_entity_labelsheet.Id=@id {BASE_ORDER_SQL}"

        'Parameter anfügen
        cmd.Parameters.Add("@id", SqlDbType.Int).Value = id

        'Herausgeben
        Return cmd

    End Function

End Class
End Namespace
