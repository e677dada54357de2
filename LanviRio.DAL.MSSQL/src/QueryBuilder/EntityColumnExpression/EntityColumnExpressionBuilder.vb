Imports System.Text
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ConcatFieldString

Namespace QueryBuilder.EntityColumnExpression
''' <summary>
''' Turns a field definition into SQL select-list text. Stored fields become plain table.column
''' references, while concatenated, age and anniversary fields become computed expressions. When
''' formatDateTimeAtDbSide is set, dates, times and ages come back as text already formatted for the
''' current culture.
''' </summary>
Public Class EntityColumnExpressionBuilder
    ''' <summary>
    ''' Dispatches on the exact runtime type of the field, so a subclass of one of these definitions
    ''' falls through to the final branch. The returned info carries an " as &lt;column&gt;" alias
    ''' only for the concat, age and anniversary branches; for all others the alias text stays
    ''' empty.
    ''' </summary>
    Public Shared Function GetColumnExpression(ByVal manifest As IManifest, ByVal field As IBaseFieldDefinition, ByVal tableName As String, formatDateTimeAtDbSide As Boolean) As EntityColumnExpressionBuilderInfo
        Dim sbColumnExp As New StringBuilder
        Dim sbAsExpression As New StringBuilder
        Dim fieldType As Type = field.GetType
        If fieldType = GetType(ModifiedFieldDefinition) Then
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(field.DatabaseColumn)
        ElseIf fieldType = GetType(ConcatFieldDefinition) Then
            Dim fd As ConcatFieldDefinition = DirectCast(field, ConcatFieldDefinition)
            ' Elements are emitted in ascending Order, whatever order they are stored in.
            Dim orderedConcatFields = fd.ConcatStringElements.OrderBy(Function(s) s.Order)
            Dim first As Boolean = True

            sbColumnExp.Append("TRIM(CAST(")
            ' CONCAT is opened only for two or more elements, because SQL Server's CONCAT needs at
            ' least two arguments; a single element is cast on its own.
            If orderedConcatFields.Count > 1 Then
                sbColumnExp.Append("CONCAT(")
            End If

            For Each item In orderedConcatFields

                If Not first Then
                    sbColumnExp.Append(" , ")
                End If

                If TypeOf item Is ConcatFieldStringStatic Then
                    Dim cfss As ConcatFieldStringStatic = DirectCast(item, ConcatFieldStringStatic)
                    ' Static text becomes a literal, its single quotes doubled, with a trailing
                    ' space that separates it from the next element. The outer TRIM removes the
                    ' space left after the last element.
                    sbColumnExp.Append("'"c)
                    sbColumnExp.Append(cfss.Text?.Replace("'", "''"))
                    sbColumnExp.Append(" '")
                End If

                If TypeOf item Is ConcatFieldStringField Then
                    Dim cfsf As ConcatFieldStringField = DirectCast(item, ConcatFieldStringField)
                    Dim ecebi As EntityColumnExpressionBuilderInfo
                    ' Nested fields are always built with formatting at the database side, so
                    ' dates, times and ages become text before being concatenated.
                    ecebi = GetColumnExpression(manifest, cfsf.Field, tableName, True)
                    Dim concatColumnExpression = ecebi.ColumnColumnExpression
                    Dim expressionStr = ecebi.ColumnColumnExpression

                    ' An enum field's expression is "raw column,alias.value". The raw column
                    ' drives the NULL test, and the looked-up value is what gets shown.
                    If TypeOf cfsf.Field Is EnumFieldDefinition Then
                        Dim es = ecebi.ColumnColumnExpression.Split({","c}, StringSplitOptions.None)
                        If (es.Count <> 2) Then
                            Throw New Exception("Enum ColumnColumnExpression not as expected")
                        End If
                        concatColumnExpression = es.First
                        expressionStr = es.Last
                    End If
                    ' A NULL field contributes an empty string, so its prefix and postfix
                    ' disappear with it. Otherwise it yields prefix, value and postfix plus a
                    ' space; e.g. prefix "(" and postfix ")" around a value x give "(x) ".
                    sbColumnExp.Append("IIF(")
                    sbColumnExp.Append(concatColumnExpression)
                    sbColumnExp.Append(" IS NULL,'',")
                    sbColumnExp.Append("CONCAT(")
                    If Not String.IsNullOrEmpty(cfsf.Prefix) Then
                        sbColumnExp.Append("'"c)
                        sbColumnExp.Append(cfsf.Prefix.Replace("'", "''"))
                        sbColumnExp.Append("' , ")
                    End If
                    sbColumnExp.Append(" (")
                    sbColumnExp.Append(expressionStr)
                    sbColumnExp.Append(") ")
                    If Not String.IsNullOrEmpty(cfsf.Postfix) Then
                        sbColumnExp.Append(" , '")
                        sbColumnExp.Append(cfsf.Postfix.Replace("'", "''"))
                        sbColumnExp.Append(" '))")
                    Else
                        sbColumnExp.Append(" , ' '))")
                    End If
                End If

                first = False
            Next

            If orderedConcatFields.Count > 1 Then
                sbColumnExp.Append(")")
            End If
            sbColumnExp.Append(" AS NVARCHAR(MAX)))")

            sbAsExpression.Append(" as ")
            sbAsExpression.Append(field.DatabaseColumn)
        ElseIf fieldType = GetType(AgeFieldDefinition) Then
            Dim afd As AgeFieldDefinition = DirectCast(field, AgeFieldDefinition)

            ' With formatting requested, the numeric age is cast to text so it can be concatenated
            ' like the other formatted values.
            If formatDateTimeAtDbSide Then
                sbColumnExp.Append("CAST(")
            End If

            Dim ageSourceFieldType As Type = afd.AgeSourceFieldDefinition.GetType

            If ageSourceFieldType = GetType(DateFieldDefinition) Then

                ' DATEDIFF in years counts year boundaries crossed, so it overcounts by one while
                ' the source date's anniversary in the end year is still ahead; the CASE subtracts
                ' that 1. E.g. a June source date and a March end date 24 calendar years later:
                ' DATEDIFF gives 24, the June date in the end year lies after March, so the age is
                ' 23.
                sbColumnExp.Append("(DATEDIFF(YY, ")
                sbColumnExp.Append(tableName)
                sbColumnExp.Append("."c)
                sbColumnExp.Append(afd.AgeSourceFieldDefinition.DatabaseColumn)
                sbColumnExp.Append(","c)
                ' birth date would not be in the future and the end date would not be null just a defensive programming.
                GetEndDateSql(sbColumnExp, tableName, afd.AgeEndFieldDefinition)
                sbColumnExp.Append(") - CASE WHEN DATEADD(YY, DATEDIFF(YY, ")
                sbColumnExp.Append(tableName)
                sbColumnExp.Append("."c)
                sbColumnExp.Append(afd.AgeSourceFieldDefinition.DatabaseColumn)
                sbColumnExp.Append(","c)
                GetEndDateSql(sbColumnExp, tableName, afd.AgeEndFieldDefinition)
                sbColumnExp.Append("), ")
                sbColumnExp.Append(tableName)
                sbColumnExp.Append("."c)
                sbColumnExp.Append(afd.AgeSourceFieldDefinition.DatabaseColumn)
                sbColumnExp.Append(") > ")
                GetEndDateSql(sbColumnExp, tableName, afd.AgeEndFieldDefinition)
                sbColumnExp.Append(" THEN 1 ELSE 0 END)")

            ElseIf ageSourceFieldType = GetType(IntegerFieldDefinition) Then

                ' Here the source column holds a year number, and 0 yields age 0. Otherwise the
                ' age is the end year minus the source year, where a missing end field or an end
                ' value of 0 means the current year. E.g. source 1990 with end 2010 gives 20.
                sbColumnExp.Append("IIF(")
                sbColumnExp.Append(tableName)
                sbColumnExp.Append("."c)
                sbColumnExp.Append(afd.AgeSourceFieldDefinition.DatabaseColumn)
                sbColumnExp.Append(" = 0,")
                sbColumnExp.Append("0,")
                If afd.AgeEndFieldDefinition Is Nothing Then
                    sbColumnExp.Append("(YEAR(GETDATE()) - ")
                Else
                    sbColumnExp.Append("(IIF(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(afd.AgeEndFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(" = 0,")
                    sbColumnExp.Append("YEAR(GETDATE()),")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(afd.AgeEndFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(")"c)
                    sbColumnExp.Append(" - ")
                End If
                sbColumnExp.Append(tableName)
                sbColumnExp.Append("."c)
                sbColumnExp.Append(afd.AgeSourceFieldDefinition.DatabaseColumn)
                sbColumnExp.Append(")"c)
                sbColumnExp.Append(")"c)

            Else
                ' Only date and integer sources have an age expression; any other source type
                ' throws.
                Throw New NotImplementedException($"AgeFieldAttribute source field of type '{afd.AgeSourceFieldDefinition.Name}' not implemented.")
            End If

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append(" AS VARCHAR)")
            End If

            sbAsExpression.Append(" as ")
            sbAsExpression.Append(field.DatabaseColumn)

        ElseIf fieldType = GetType(AnniversaryFieldDefinition) Then
            Dim afd As AnniversaryFieldDefinition = DirectCast(field, AnniversaryFieldDefinition)

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append("FORMAT(")
            End If

            Dim sourceFieldExpressionStr As String = $"{tableName}.{afd.AnniversarySourceFieldDefinition.DatabaseColumn}"
            ' Gives the next occurrence of the source date. It shifts the source date forward by
            ' the calendar years between it and now, and if that result already lies before the
            ' current moment, shifts it one year further.
            Dim anniversaryExpressionStr As String = $"CASE WHEN DATEADD(YEAR,DATEDIFF(Year,{sourceFieldExpressionStr},GETDATE()),{sourceFieldExpressionStr}) < GetDate() THEN DATEADD(YEAR,DATEDIFF(Year,{sourceFieldExpressionStr},GETDATE())+1,{sourceFieldExpressionStr}) ELSE DATEADD(YEAR,DATEDIFF(Year,{sourceFieldExpressionStr},GETDATE()),{sourceFieldExpressionStr}) end"


            sbColumnExp.Append(anniversaryExpressionStr)

            sbAsExpression.Append(" as ")
            sbAsExpression.Append(field.DatabaseColumn)

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append(",'")
                ' SQL Server's FORMAT takes .NET format strings, so the culture's short date
                ' pattern is passed through unchanged. The pattern is read when the SQL is built,
                ' from the culture of the thread building it.
                sbColumnExp.Append(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
                sbColumnExp.Append("')")

            End If


        ElseIf fieldType = GetType(EnumFieldDefinition) Then

            Dim fd As EnumFieldDefinition = DirectCast(field, EnumFieldDefinition)
            ' Produces two select expressions separated by a comma: the stored column and the
            ' value from the enum lookup under GetEnumValueTableNameAlias. That alias has to exist
            ' in the query's FROM clause, and the concat branch relies on this text containing
            ' exactly one comma.
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(field.DatabaseColumn)
            sbColumnExp.Append(","c)
            sbColumnExp.Append(fd.GetEnumValueTableNameAlias)
            sbColumnExp.Append(".value")

        ElseIf fieldType = GetType(DateFieldDefinition) Then

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append("FORMAT(")
            End If
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(field.DatabaseColumn)

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append(",'")
                sbColumnExp.Append(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
                sbColumnExp.Append("')")

            End If
        ElseIf fieldType = GetType(TimeFieldDefinition) Then

            If formatDateTimeAtDbSide Then
                sbColumnExp.Append("FORMAT(")
            End If
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(field.DatabaseColumn)

            If formatDateTimeAtDbSide Then
                'Hh:mm - lk-lk
                sbColumnExp.Append(",'")
                ' For a SQL time value, FORMAT treats the value as a time span. Time-span patterns
                ' have no AM/PM designator, need ':', '.' and ' ' escaped with a backslash and use
                ' h rather than H for hours (0 to 23); e.g. "HH:mm:ss" becomes "hh\:mm\:ss" and
                ' "h:mm:ss tt" becomes "h\:mm\:ss". The culture name is passed as FORMAT's third
                ' argument.
                sbColumnExp.Append(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern.Replace("tt", "").Trim().Replace(":", "\:").Replace(".", "\.").Replace(" ", "\ ").Replace("H", "h"))
                sbColumnExp.Append("','")
                sbColumnExp.Append(System.Globalization.CultureInfo.CurrentCulture.Name)
                sbColumnExp.Append("')")

            End If
        Else
            ' Formula fields not handled by a branch above are rejected rather than read as a
            ' stored column; every other field is selected as table.column.
            If field.IsFormula Then
                Throw New NotImplementedException($"Formula field not implemented ({field.GetType.Name})")
            End If
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(field.DatabaseColumn)
        End If

        Return New EntityColumnExpressionBuilderInfo(sbColumnExp.ToString, sbAsExpression.ToString)

    End Function

    ''' <summary>
    ''' Writes the end point of an age calculation: the current date when no end field is defined,
    ''' otherwise the end column, falling back to the current date when that column is NULL. A
    ''' date-based age calls this three times, so the end expression appears three times in the SQL.
    ''' </summary>
    Private Shared Sub GetEndDateSql(ByVal sbColumnExp As System.Text.StringBuilder, tableName As String, AgeEndFieldDefinition As IAgeFieldSource)
        If AgeEndFieldDefinition Is Nothing Then
            sbColumnExp.Append("GETDATE()")
        Else
            sbColumnExp.Append("IIF(")
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(AgeEndFieldDefinition.DatabaseColumn)
            sbColumnExp.Append(" IS NULL,")
            sbColumnExp.Append("GETDATE(),")
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(AgeEndFieldDefinition.DatabaseColumn)
            sbColumnExp.Append(")"c)
        End If
    End Sub

End Class

''' <summary>
''' Immutable pair returned by GetColumnExpression: the select-list expression and its alias text,
''' which is empty when the field needs no alias.
''' </summary>
Public Class EntityColumnExpressionBuilderInfo
    Private _ColumnColumnExpression As String
    Private _ColumnAsExpression As String

    Public Sub New(ByVal columnColumnExpression As String, ColumnAsExpression As String)
        _ColumnColumnExpression = columnColumnExpression
        _ColumnAsExpression = ColumnAsExpression

    End Sub

    Public ReadOnly Property ColumnColumnExpression As String
        Get
            Return _ColumnColumnExpression
        End Get
    End Property
    Public ReadOnly Property ColumnAsExpression As String
        Get
            Return _ColumnAsExpression
        End Get
    End Property
End Class

End Namespace
