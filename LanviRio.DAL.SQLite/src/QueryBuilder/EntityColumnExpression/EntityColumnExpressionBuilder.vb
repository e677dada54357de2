Imports System.Text
Imports LanviRio.Domain.ConcatFieldString
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder.EntityColumnExpression

    ''' <summary>
    ''' Turns one field definition into an SQL select-list expression that reads from the given
    ''' table alias. The alias text (" as column") is filled only for computed fields (concat, age
    ''' and anniversary), since these have no stored column to name the result.
    ''' </summary>
    Public Class EntityColumnExpressionBuilder

        ''' <summary>
        ''' Select Case compares the exact runtime Type, so a subclass of a listed definition falls
        ''' through to Case Else. When formatDateTimeAtDbSide is True, date and time values are
        ''' wrapped in DateToLongString, DateToShortString or TimeToLongString. These are not
        ''' built-in SQLite functions and must be registered on the connection that runs the query.
        ''' </summary>
        Public Shared Function GetColumnExpression(manifest As IManifest, field As IBaseFieldDefinition, tableName As String, formatDateTimeAtDbSide As Boolean) As EntityColumnExpressionBuilderInfo
            Dim sbColumnExp As New StringBuilder
            Dim sbColumnAlias As New StringBuilder
            Select Case field.GetType
                ' The 'localtime' modifier shifts the stored UTC value to local time, and %f keeps
                ' fractional seconds, giving YYYY-MM-DD HH:MM:SS.SSS.
                Case GetType(ModifiedFieldDefinition)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append("DateToLongString(")
                    sbColumnExp.Append("strftime('%Y-%m-%d %H:%M:%f',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(field.DatabaseColumn)
                    sbColumnExp.Append(", 'localtime')")
                    If formatDateTimeAtDbSide Then sbColumnExp.Append(")"c)
                ' Concat fields join their elements in ascending Order with ||. Every element ends
                ' in a space, and the TRIM around the whole expression removes the spaces left at
                ' the ends.
                Case GetType(ConcatFieldDefinition)
                    Dim concatFieldDefinition As ConcatFieldDefinition = DirectCast(field, ConcatFieldDefinition)
                    Dim orderedStringElements = concatFieldDefinition.ConcatStringElements.OrderBy(Function(s) s.Order)

                    Dim firstElement As Boolean = True
                    sbColumnExp.Append("TRIM(")
                    For Each fsElement In orderedStringElements
                        If Not firstElement Then
                            sbColumnExp.Append(" || ")
                        End If

                        If TypeOf fsElement Is ConcatFieldStringStatic Then
                            Dim fsStatic As ConcatFieldStringStatic = DirectCast(fsElement, ConcatFieldStringStatic)
                            ' Single quotes in the static text are doubled so it stays one SQL
                            ' string literal, and a space is added inside the closing quote to
                            ' separate it from the next element.
                            sbColumnExp.Append("'"c)
                            sbColumnExp.Append(If(fsStatic.Text, String.Empty).Replace("'", "''"))
                            sbColumnExp.Append(" '")
                        End If

                        If TypeOf fsElement Is ConcatFieldStringField Then
                            Dim fsFieldRef As ConcatFieldStringField = DirectCast(fsElement, ConcatFieldStringField)
                            ' Referenced fields are built through a recursive call with formatting
                            ' forced on, so dates and times inside a concat arrive as text from
                            ' the registered functions.
                            Dim sbColumnExpByRef As EntityColumnExpressionBuilderInfo = GetColumnExpression(manifest, fsFieldRef.Field, tableName, True)
                            Dim columnExpressionForIif As String = sbColumnExpByRef.ColumnColumnExpression
                            Dim columnExpressionTrimmed As String = sbColumnExpByRef.ColumnColumnExpression
                            ' An enum expression has the form table.column,alias.value. The part
                            ' before the comma (the stored column) is used for the null test, and
                            ' the part after it (the looked-up value) is displayed. Any result
                            ' other than exactly two pieces throws.
                            If TypeOf fsFieldRef.Field Is Domain.FieldDefinition.EnumFieldDefinition Then
                                Dim tSplit As String() = sbColumnExpByRef.ColumnColumnExpression.Split(","c)
                                If tSplit.Count <> 2 Then
                                    Throw New Exception("Enum ColumnColumnExpression not as expected")
                                End If
                                columnExpressionForIif = tSplit.First
                                columnExpressionTrimmed = tSplit.Last()
                            End If

                            ' A NULL field adds '' in place of its prefix, value, postfix and
                            ' trailing space. Trace: FirstName Anna, then static "-", then a NULL
                            ' LastName gives 'Anna ' || '- ' || '', and TRIM turns that into "Anna
                            ' -".
                            sbColumnExp.Append("IIF(") 'Check to avoid doublespace
                            sbColumnExp.Append(columnExpressionForIif)
                            sbColumnExp.Append(" IS NULL,'',")
                            If Not String.IsNullOrEmpty(fsFieldRef.Prefix) Then
                                sbColumnExp.Append("'"c)
                                sbColumnExp.Append(fsFieldRef.Prefix.Replace("'", "''"))
                                sbColumnExp.Append("' || ")
                            End If
                            ' The value is put in parentheses so that || binds around the whole
                            ' inner expression, which may itself contain IIF or function calls.
                            sbColumnExp.Append(" (")
                            sbColumnExp.Append(columnExpressionTrimmed)
                            sbColumnExp.Append(") ")
                            ' A postfix gets the separating space inside its own literal. Without
                            ' a postfix, a bare ' ' supplies the space. Either branch also closes
                            ' the IIF.
                            If Not String.IsNullOrEmpty(fsFieldRef.Postfix) Then
                                sbColumnExp.Append(" || '")
                                sbColumnExp.Append(fsFieldRef.Postfix.Replace("'", "''"))
                                sbColumnExp.Append(" ')")
                            Else
                                sbColumnExp.Append(" || ' ')")
                            End If

                        End If
                        firstElement = False
                    Next
                    ' Closes the TRIM. The alias then names the result after the concat field's
                    ' own column.
                    sbColumnExp.Append(")"c)
                    sbColumnAlias.Append(" as ")
                    sbColumnAlias.Append(field.DatabaseColumn)
                ' Age depends on the source field's type. A date source gives whole years elapsed,
                ' and an integer source is treated as a year number.
                Case GetType(AgeFieldDefinition)
                    Dim ageFieldDefinition As AgeFieldDefinition = DirectCast(field, AgeFieldDefinition)
                    Select Case ageFieldDefinition.AgeSourceFieldDefinition.GetType
                        Case GetType(DateFieldDefinition)
                            ' The result is the difference in years, minus 1 when the end's
                            ' month-day comes before the source's, because SQLite evaluates the <
                            ' comparison to 1 or 0. A source on 08-15 and an end on 03-01
                            ' thirty-four years later give 34 − 1 = 33. Without a stored end
                            ' date, the end is today's local date.
                            sbColumnExp.Append("(strftime('%Y', ")
                            GetEndDateSql(sbColumnExp, tableName, ageFieldDefinition.AgeEndFieldDefinition)
                            sbColumnExp.Append(") - strftime('%Y', ")
                            sbColumnExp.Append(tableName)
                            sbColumnExp.Append("."c)
                            sbColumnExp.Append(ageFieldDefinition.AgeSourceFieldDefinition.DatabaseColumn)
                            sbColumnExp.Append(")) - (strftime('%m-%d', ")
                            GetEndDateSql(sbColumnExp, tableName, ageFieldDefinition.AgeEndFieldDefinition)
                            sbColumnExp.Append(") < strftime('%m-%d', ")
                            sbColumnExp.Append(tableName)
                            sbColumnExp.Append("."c)
                            sbColumnExp.Append(ageFieldDefinition.AgeSourceFieldDefinition.DatabaseColumn)
                            sbColumnExp.Append("))")
                        ' A stored 0 in the source column yields age 0. Otherwise the result is
                        ' the end year minus the source year. The end year is the current local
                        ' year when there is no end field, or when the end column holds 0. For
                        ' example, source 1980 and end 2020 give 40.
                        Case GetType(IntegerFieldDefinition)
                            sbColumnExp.Append("IIF(")
                            sbColumnExp.Append(tableName)
                            sbColumnExp.Append("."c)
                            sbColumnExp.Append(ageFieldDefinition.AgeSourceFieldDefinition.DatabaseColumn)
                            sbColumnExp.Append(" = 0,")
                            sbColumnExp.Append("0,")
                            If ageFieldDefinition.AgeEndFieldDefinition Is Nothing Then
                                sbColumnExp.Append("(strftime('%Y', 'now','localtime') - ")
                            Else
                                sbColumnExp.Append("(IIF(")
                                sbColumnExp.Append(tableName)
                                sbColumnExp.Append("."c)
                                sbColumnExp.Append(ageFieldDefinition.AgeEndFieldDefinition.DatabaseColumn)
                                sbColumnExp.Append(" = 0,")
                                sbColumnExp.Append("strftime('%Y', 'now','localtime'),")
                                sbColumnExp.Append(tableName)
                                sbColumnExp.Append("."c)
                                sbColumnExp.Append(ageFieldDefinition.AgeEndFieldDefinition.DatabaseColumn)
                                sbColumnExp.Append(")"c)
                                sbColumnExp.Append(" - ")
                            End If

                            sbColumnExp.Append(tableName)
                            sbColumnExp.Append("."c)
                            sbColumnExp.Append(ageFieldDefinition.AgeSourceFieldDefinition.DatabaseColumn)
                            sbColumnExp.Append(")"c)
                            sbColumnExp.Append(")"c)
                        ' Any other source type throws, and the message carries the source field's
                        ' Name.
                        Case Else
                            Throw New System.NotImplementedException(String.Format("AgeFieldAttribute source field of type '{0}' not implemented.", ageFieldDefinition.AgeSourceFieldDefinition.Name))
                    End Select
                    sbColumnAlias.Append(" as ")
                    sbColumnAlias.Append(field.DatabaseColumn)

                ' Computes the next anniversary on or after today. First the source date is moved
                ' forward by (current year − source year) years. If that date is before today, it
                ' is moved forward one more year. DATE('NOW') has no 'localtime' modifier, so
                ' "today" is the UTC date.
                Case GetType(AnniversaryFieldDefinition)
                    '============Iif(Date(IIF(strftime('%d-%m',DateValue)=='29-02',Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue))||' years','-1 days'),Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue))||' years'))) >= Date('NOW'),
                    '              IIF(strftime('%d-%m',DateValue)=='29-02',Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue))||' years','-1 days'),Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue))||' years')),
                    '              IIF(strftime('%d-%m',DateValue)=='29-02',Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue)+1)||' years','-1 days'),Date(DateValue,'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',DateValue)+1)||' years')))
                    Dim anniversaryFieldDef As AnniversaryFieldDefinition = DirectCast(field, AnniversaryFieldDefinition)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append("DateToShortString(")
                    ' The first IIF argument is this year's anniversary, and it is compared with
                    ' today. The same expression is built again as the second argument because
                    ' SQLite IIF cannot reuse a value.
                    sbColumnExp.Append("IIF(")
                    ' For a 29-02 source, '+N years' lands on 29-02 in a leap year, and SQLite
                    ' rolls it over to 01-03 in other years. Subtracting one day therefore gives
                    ' 28-02 every year.
                    sbColumnExp.Append("DATE(IIF(strftime('%d-%m',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(") == '29-02',")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append("))||' years','-1 days'),")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append("))||' years')))")

                    sbColumnExp.Append(">= DATE('NOW')")
                    sbColumnExp.Append(","c)

                    ' The second argument is returned when this year's anniversary is today or
                    ' later.
                    sbColumnExp.Append("IIF(strftime('%d-%m',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(") == '29-02',")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append("))||' years','-1 days'),")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append("))||' years'))")
                    sbColumnExp.Append(","c)

                    ' The third argument is the same calculation with +1 year. It is used once
                    ' this year's anniversary has passed; a source on 03-01 checked on 06-15
                    ' yields 03-01 of next year.
                    sbColumnExp.Append("IIF(strftime('%d-%m',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(") == '29-02',")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(")+1)||' years','-1 days'),")
                    sbColumnExp.Append("DATE(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(",'+'||(strftime('%Y',DATE('NOW'))-strftime('%Y',")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(anniversaryFieldDef.AnniversarySourceFieldDefinition.DatabaseColumn)
                    sbColumnExp.Append(")+1)||' years'))")
                    sbColumnExp.Append(")"c)
                    ' Closes the DateToShortString wrapper opened when formatting is on.
                    If formatDateTimeAtDbSide Then sbColumnExp.Append(")"c)
                    sbColumnAlias.Append(" as ")
                    sbColumnAlias.Append(field.DatabaseColumn)
                ' Returns two comma-separated select items: the stored column and the value column
                ' of the enum value table. The calling query must join that table under the alias
                ' from GetEnumValueTableNameAlias.
                Case GetType(EnumFieldDefinition)
                    Dim enumFieldAttribute As EnumFieldDefinition = DirectCast(field, EnumFieldDefinition)
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(field.DatabaseColumn)
                    sbColumnExp.Append(","c)
                    sbColumnExp.Append(enumFieldAttribute.GetEnumValueTableNameAlias)
                    sbColumnExp.Append(".value")
                ' Dates are returned unchanged unless DB-side formatting is on.
                Case GetType(DateFieldDefinition)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append("DateToShortString(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(field.DatabaseColumn)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append(")"c)
                Case GetType(TimeFieldDefinition)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append("TimeToLongString(")
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(field.DatabaseColumn)
                    If formatDateTimeAtDbSide Then sbColumnExp.Append(")"c)
                ' Stored fields become table.column. A formula field that reaches this case has no
                ' stored column, so it throws instead.
                Case Else
                    If field.IsFormula Then
                        Throw New System.NotImplementedException(String.Format("Formula field not implemented ({0})", field.GetType.Name))
                    End If
                    sbColumnExp.Append(tableName)
                    sbColumnExp.Append("."c)
                    sbColumnExp.Append(field.DatabaseColumn)
            End Select

            ' The alias is kept separate from the expression so that callers can use the bare
            ' expression, as the concat branch does.
            Return New EntityColumnExpressionBuilderInfo(sbColumnExp.ToString, sbColumnAlias.ToString)
        End Function

        ''' <summary>
        ''' Writes the end date for the date-source age: today's local date when no end field is
        ''' configured, otherwise the end column, with today's local date used when that column is
        ''' NULL. A stored end column is used as it is.
        ''' </summary>
        Private Shared Sub GetEndDateSql(sbColumnExp As StringBuilder, tableName As String, AgeEndFieldDefinition As IAgeFieldSource)
            If AgeEndFieldDefinition Is Nothing Then
                sbColumnExp.Append("DATE('now','localtime')")
                Return
            End If
            sbColumnExp.Append("IIF(")
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(AgeEndFieldDefinition.DatabaseColumn)
            sbColumnExp.Append(" IS NULL,")
            sbColumnExp.Append("DATE('now','localtime'),")
            sbColumnExp.Append(tableName)
            sbColumnExp.Append("."c)
            sbColumnExp.Append(AgeEndFieldDefinition.DatabaseColumn)
            sbColumnExp.Append(")"c)
        End Sub

    End Class

End Namespace
