Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Export.CSV.My.Resources
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Builds a delimited text file from a sequence of entities. Export sorts them, asks the subclass
''' for an optional header and then one row per entity, deletes any existing file and writes the
''' text as UTF-8. Subclasses implement InsertHeader and InsertRow with the Append helpers, which
''' all route through FormatAndAppend so quoting and delimiting stay consistent. FormatAndAppend
''' relies on the doubled enclosing string that Export sets, so the helpers are only meaningful
''' while Export runs. Outcomes land in ValidationResult, and ProgressChanged fires once per row.
''' </summary>
Public MustInherit Class BaseEntityToCsv

    Public Delegate Sub ProgressChangedEventHandler(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)

    Public Event ProgressChanged As ProgressChangedEventHandler

    ''' <summary>
    ''' The enclosing character written twice, used to escape it inside quoted fields; Export sets
    ''' it before any header or row is built.
    ''' </summary>
    Private doubleEnclosingChars As String

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), table As ExportCsvEntityTable, path As String)
        _Manifest = manifest
        _Entities = entities
        _Table = table
        _Path = path
    End Sub

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    Private _Table As ExportCsvEntityTable
    Public ReadOnly Property Table As ExportCsvEntityTable
        Get
            Return _Table
        End Get
    End Property

    Private _Path As String
    Public ReadOnly Property Path As String
        Get
            Return _Path
        End Get
    End Property

    Private _ValidationResult As ValidationResult
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    Public Sub Export()
        ' With no entities nothing is written and ValidationResult keeps its previous value, which
        ' is Nothing on a fresh instance.
        If Entities Is Nothing OrElse Not Entities.Any() Then Exit Sub

        Dim vr As New ValidationResult
        ' Published before the column check so callers can read the failure when the table has no
        ' columns.
        _ValidationResult = vr

        If Not Table.Columns.Any() Then
            vr.Rules.Add(New Common.ValidationRuleFailed(LangResource.CSV, LangResource.TableMustContainAtLeastOneColumn))
            Exit Sub
        End If

        ' Must be set before InsertHeader and InsertRow run, because FormatAndAppend replaces each
        ' enclosing character with this string.
        doubleEnclosingChars = CStr(Table.EnclosingChar) & CStr(Table.EnclosingChar)

        Dim sb As New StringBuilder
        Dim isFirst As Boolean = True

        If Table.AddHeader Then
            InsertHeader(sb)
        End If

        Dim sortEntities As IEnumerable(Of DynamicEntityBase) = DynamicEntitySorter.SortOrDefault(Manifest.EntityType, Entities, Table.SortField, Table.SortOrder)

        Dim current As Integer

        For i As Integer = 0 To sortEntities.Count - 1

            ' And binds tighter than Or. Without a header, a line break comes before every row
            ' except the first. With a header, the first row also gets a line break, which puts it
            ' on its own line after the header.
            If isFirst And Table.AddHeader Or Not isFirst Then
                sb.AppendLine()
            End If

            InsertRow(sb, sortEntities(i))

            isFirst = False

            ' Percentage of rows done, rounded by CInt; with 3 rows this reports 33, 67 and 100.
            current = CInt((i + 1) / sortEntities.Count * 100)
            RaiseEvent ProgressChanged(Me, New System.ComponentModel.ProgressChangedEventArgs(current, Nothing))
        Next

        'Write file
        If System.IO.File.Exists(Path) Then
            'Remove existing file
            Try
                System.IO.File.Delete(Path)
            Catch ex As Exception
                vr.Rules.Add(New Common.ValidationRuleFailed(LangResource.CSV, LangResource.ErrorWhenTryingToDeleteExistingCSVFile, ex))
            End Try

            ' A failed delete leaves vr invalid, so the write below is skipped and the old file
            ' stays in place.
            If vr.Valid Then vr.Rules.Add(New Common.ValidationRuleSucces(LangResource.CSV, LangResource.SuccesfullyDeletedExistingCSVFile))
        End If

        If vr.Valid Then
            Try
                ' False overwrites rather than appends, and Encoding.UTF8 writes a byte order mark
                ' at the start of the file.
                Using sw As New System.IO.StreamWriter(Path, False, Encoding.UTF8)
                    sw.Write(sb.ToString)
                    sw.Close()
                End Using
            Catch ex As Exception
                vr.Rules.Add(New Common.ValidationRuleFailed(LangResource.CSV, LangResource.ErrorWhenTryingToSaveCSVFileToDisk, ex))
            End Try

            If vr.Valid Then vr.Rules.Add(New Common.ValidationRuleSucces(LangResource.CSV, LangResource.SuccesfullySavedCSVFile))
        End If
    End Sub

    Private Sub FormatAndAppend(sb As StringBuilder, value As String)
        ' A field is quoted when it holds the delimiter, the enclosing character or
        ' Environment.NewLine. Every field, quoted or not, is followed by a delimiter, so each
        ' line ends with one. With delimiter ; and enclosing ", the value a"b becomes "a""b"; and
        ' Nothing becomes just ;.
        If value IsNot Nothing AndAlso (value.Contains(Table.Delimiter) OrElse value.Contains(Table.EnclosingChar) OrElse value.Contains(Environment.NewLine)) Then
            sb.Append(Table.EnclosingChar)
            If value.Contains(Table.EnclosingChar) Then
                sb.Append(value.Replace(CStr(Table.EnclosingChar), doubleEnclosingChars))
            Else
                sb.Append(value)
            End If
            sb.Append(Table.EnclosingChar)
            sb.Append(Table.Delimiter)
        Else
            sb.Append(value)
            sb.Append(Table.Delimiter)
        End If
    End Sub

    Public Sub AppendObject(sb As StringBuilder, value As Object)
        If value Is Nothing Then
            FormatAndAppend(sb, Nothing)
        Else
            FormatAndAppend(sb, value.ToString)
        End If
    End Sub

    Public Sub AppendString(sb As StringBuilder, value As String)
        FormatAndAppend(sb, value)
    End Sub

    Public Sub AppendDate(sb As StringBuilder, value As Date)
        ' Nothing for a Date is Date.MinValue, so that value is written as an empty field rather
        ' than a date; AppendTime and AppendDateTime follow the same rule.
        If value = Nothing Then
            FormatAndAppend(sb, Nothing)
        Else
            FormatAndAppend(sb, value.ToShortDateString)
        End If
    End Sub

    Public Sub AppendTime(sb As StringBuilder, value As TimeOnly)
        If value = Nothing Then
            FormatAndAppend(sb, Nothing)
        Else
            FormatAndAppend(sb, value.ToLongTimeString)
        End If
    End Sub

    Public Sub AppendDateTime(sb As StringBuilder, value As Date)
        If value = Nothing Then
            FormatAndAppend(sb, Nothing)
        Else
            FormatAndAppend(sb, value.ToString(GlobalizationHelper.ShortDateTimePattern()))
        End If
    End Sub

    Public Sub AppendDouble(sb As StringBuilder, value As Double)
        FormatAndAppend(sb, value.ToString)
    End Sub

    Public Sub AppendInteger(sb As StringBuilder, value As Integer)
        FormatAndAppend(sb, value.ToString)
    End Sub

    Public Sub AppendBoolean(sb As StringBuilder, value As Boolean)
        FormatAndAppend(sb, value.ToLocalizedString())
    End Sub

    Public Sub AppendColor(sb As StringBuilder, value As System.Drawing.Color)
        ' Written as the signed 32-bit ARGB integer; for example, opaque white gives -1.
        FormatAndAppend(sb, value.ToArgb.ToString)
    End Sub

    Public Sub AppendPicture(sb As StringBuilder, value As System.Drawing.Image)
        ' Only whether an image exists is exported, as a localized boolean; no image data is
        ' written.
        FormatAndAppend(sb, (value IsNot Nothing).ToLocalizedString())
    End Sub

    Public Sub AppendEnum(sb As StringBuilder, value As EnumFieldItem)
        If value Is Nothing Then
            FormatAndAppend(sb, Nothing)
        Else
            FormatAndAppend(sb, value.Value)
        End If
    End Sub

    ''' <summary>
    ''' Implementations append fields through the Append helpers and add no line breaks between
    ''' rows, since Export inserts those.
    ''' </summary>
    Public MustOverride Sub InsertHeader(sb As StringBuilder)
    Public MustOverride Sub InsertRow(sb As StringBuilder, ent As DynamicEntityBase)

End Class
