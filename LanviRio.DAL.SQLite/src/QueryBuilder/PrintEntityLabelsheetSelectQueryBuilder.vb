Imports System.Data.SQLite
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntityLabelsheetSelectQueryBuilder
    Inherits BaseQueryBuilder

    ''' <summary>
    ''' Returns 26 columns in a fixed order, with Id at index 0 and the formatted Modified last at
    ''' index 25. Modified is converted from its stored UTC time to local-time text with
    ''' milliseconds.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT Id,Name,Description,IsPrinterConfigured,PrinterName,PaperName,FontRaw,CopiesPerLabel,LabelText,LabelTextHorAlign,LabelTextVerAlign,LabelTextSizeToFit,SortOrder,SortField,LabelsheetName,LabelsheetCategory,LabelsheetRows,LabelsheetColumns,LabelsheetLabelSizeWidth,LabelsheetLabelSizeHeight,LabelsheetLabelRowSpacing,LabelsheetLabelColumnSpacing,LabelsheetZeroPointTopLeftX,LabelsheetZeroPointTopLeftY,LabelsheetLandscape,strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime') FROM tbl_print_entity_labelsheet"
    ''' <summary>
    ''' COLLATE NOCASE sorts names without regard to ASCII letter case, so "alpha" and "Alpha" sort
    ''' together.
    ''' </summary>
    Private Const BASE_ORDER_SQL As String = "ORDER BY Name COLLATE NOCASE ASC"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)

        Return cmd
    End Function

    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim cmd As New SQLiteCommand
        ' The WHERE clause is placed between the base select and the ORDER BY, because SQLite
        ' requires WHERE before ORDER BY.
        cmd.CommandText = String.Format("{0} WHERE tbl_print_entity_labelsheet.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        cmd.Parameters.Add("@id", DbType.Int32).Value = id

        Return cmd
    End Function
End Class
End Namespace
