Imports System.Globalization
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Components

''' <summary>
''' How a delimited text file is read: the delimiter, the encoding, the file, whether the first line
''' is skipped (e.g. a "sep=;" line) and whether the next line holds the column names, and the
''' culture the values (dates, numbers) are written in. The default reads a file with the current
''' culture's list separator, the system encoding and a header line.
''' </summary>
Public Class CsvImportInfo
    Public Sub New()
        Me.New(CultureInfo.CurrentCulture.TextInfo.ListSeparator(0), Encoding.Default, Nothing, False, True, CultureInfo.CurrentCulture)
    End Sub

    Public Sub New(delimiter As Char, encoding As Encoding, path As String, skipFirstRow As Boolean, useFirstRowAsColumnNames As Boolean, culture As CultureInfo)
        _Delimiter = delimiter
        _Encoding = encoding
        _Path = path
        _SkipFirstRow = skipFirstRow
        _UseFirstRowAsColumnNames = useFirstRowAsColumnNames
        _Culture = culture
    End Sub

    Public ReadOnly Property Delimiter As Char
    Public ReadOnly Property Encoding As Encoding
    Public ReadOnly Property Path As String
    Public ReadOnly Property SkipFirstRow As Boolean
    Public ReadOnly Property UseFirstRowAsColumnNames As Boolean
    Public ReadOnly Property Culture As CultureInfo
End Class

''' <summary>
''' Reads a delimited text file into a DataTable of text columns. It takes the settings from its
''' constructor or asks for them with FrmSettings, then parses the file with TextFieldParser
''' (quoted fields may hold delimiters and line breaks) while FrmLoading is shown. A line with more
''' fields than the table has columns adds columns. The outcome is kept in ValidationResult.
''' </summary>
Public Class CsvToDataset
    ''' <summary>
    ''' True only when the info came from the constructor, which makes GetDatatableFromCsvFile skip
    ''' the settings dialog.
    ''' </summary>
    Private ReadOnly predefinedInfo As Boolean = False

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public Sub New(manifest As IManifest, info As CsvImportInfo)
        _Manifest = manifest
        _Info = info
        predefinedInfo = True
    End Sub

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Info As CsvImportInfo
    Public ReadOnly Property ValidationResult As ValidationResult

    ''' <summary>
    ''' Nothing when the settings dialog was cancelled or the file could not be read; the reason
    ''' of the latter is in ValidationResult.
    ''' </summary>
    Public Function GetDatatableFromCsvFile() As DataTable
        If Not predefinedInfo Then
            Using frmInfo As New FrmSettings(Manifest)
                If frmInfo.ShowDialog() <> DialogResult.OK Then Return Nothing
                _Info = frmInfo.Info
            End Using
        End If

        Dim datatable As DataTable = Nothing
        Using frm As New FrmLoading(Sub() datatable = ReadFile())
            frm.ShowDialog()
        End Using
        Return datatable
    End Function

    Private Function ReadFile() As DataTable
        Dim result As New ValidationResult
        Dim dt As New DataTable
        Try
            Using parser As New TextFieldParser(Info.Path, Info.Encoding)
                parser.TextFieldType = FieldType.Delimited
                parser.SetDelimiters(Info.Delimiter.ToString())
                parser.HasFieldsEnclosedInQuotes = True
                parser.TrimWhiteSpace = False

                If Info.SkipFirstRow AndAlso Not parser.EndOfData Then parser.ReadLine()
                If Info.UseFirstRowAsColumnNames AndAlso Not parser.EndOfData Then
                    For Each header As String In parser.ReadFields()
                        AddColumn(dt, header)
                    Next
                End If

                Do While Not parser.EndOfData
                    Dim fields As String() = parser.ReadFields()
                    If fields Is Nothing Then Continue Do
                    Do While dt.Columns.Count < fields.Length
                        AddColumn(dt, Nothing)
                    Loop
                    dt.Rows.Add(fields)
                Loop
            End Using
            result.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.CsvImport, String.Format(My.Resources.LangResource.SuccesfullyRead0RowsFromFile1, dt.Rows.Count, Info.Path)))
        Catch ex As Exception
            result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.CsvImport, String.Format(My.Resources.LangResource.ErrorWhenReadingFile0, ex.Message), ex))
            dt.Dispose()
            dt = Nothing
        End Try
        _ValidationResult = result
        Return dt
    End Function

    ''' <summary>
    ''' The column's caption is the header text as written, or "Column n" without one; its name is
    ''' the cleaned caption.
    ''' </summary>
    Private Sub AddColumn(dt As DataTable, header As String)
        Dim caption As String = If(String.IsNullOrEmpty(header), String.Format(My.Resources.LangResource.Column0, dt.Columns.Count + 1), header)
        Dim column As DataColumn = dt.Columns.Add(StringHelper.CleanStringDatatableColumnName(caption), GetType(String))
        column.Caption = caption
    End Sub
End Class
