Imports System.Data.SQLite
Imports System.Text
Imports LanviRio.DAL.SQLite.Helpers
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.ManyToMany
Imports LanviRio.Domain.Manifest

Namespace Conditions
    ''' <summary>
    ''' Base for turning an entity filter into SQLite clause text. It holds the table and id-column
    ''' names that every generated column reference is qualified with. The many Append… handlers
    ''' below each write one comparison into a shared builder and bind its values on the command.
    ''' Derived classes supply PropertyToQuery, which chooses the handler for each condition's
    ''' property.
    ''' </summary>
    Public MustInherit Class BaseFilterToQuery
        ''' <summary>
        ''' Passed to every FilterToQueryInfo the WHERE builder creates. It is also the source of
        ''' the tag mapping table definition read by the two tag operators.
        ''' </summary>
        ReadOnly Property Manifest As IManifest
        ''' <summary>
        ''' Prefix given to ColumnNameHelper for every column reference, in WHERE and ORDER BY
        ''' alike. This keeps the generated text unambiguous when the outer query joins other
        ''' tables.
        ''' </summary>
        ReadOnly Property EntityTableName As String
        ''' <summary>
        ''' Read only by the tag operators, which test this id column of the entity table against
        ''' ids returned by a subquery on the tag mapping table.
        ''' </summary>
        ReadOnly Property EntityIdFieldName As String

        ''' <summary>
        ''' Stores the three values unchanged, with no checks. A null table or id name only shows up
        ''' later, in the text the helpers generate.
        ''' </summary>
        Sub New(manifest As IManifest, entityTableName As String, entityIdFieldName As String)
            _Manifest = manifest
            _EntityTableName = entityTableName
            _EntityIdFieldName = entityIdFieldName
        End Sub
        ''' <summary>
        ''' Returns an empty string when there is no condition root or the root reports itself
        ''' empty. Otherwise it returns " WHERE " and the condition text. Values are not placed in
        ''' the text; each one is added to cmd as a named parameter. The caller must therefore run
        ''' this same cmd with the returned text, or the parameter names will have nothing bound to
        ''' them.
        ''' </summary>
        Public Function FormatWhereClauseFromFilter(filter As EntityFilter, cmd As SQLiteCommand) As String
            Dim sb As StringBuilder = New StringBuilder()

            'WHERE
            If filter.ConditionRoot IsNot Nothing AndAlso filter.ConditionRoot.IsEmpty() = False Then
                ' The leading and trailing spaces let the caller concatenate the result straight
                ' after a FROM clause without adding separators.
                sb.Append(" WHERE ")
                ' The builder is handed to the info object, and the property handlers write
                ' through info.StringBuilder. AppendConditions writes operators and parentheses
                ' straight to sb. Both must be the same builder, or the separators and the
                ' conditions end up in different texts.
                Dim i = New FilterToQueryInfo(Me.Manifest, cmd, sb)
                ' A single info instance serves the whole condition tree. Every parameter name
                ' taken during this call comes from it, so all of the WHERE clause's values share
                ' one naming sequence.
                AppendConditions(sb, i, filter.ConditionRoot)
            End If

            Return sb.ToString()
        End Function
        ''' <summary>
        ''' Produces " ORDER BY &lt;column&gt; COLLATE NOCASE ASC|DESC " for the filter's sort
        ''' column. It returns an empty string when no sort column is set. It touches no command and
        ''' binds nothing, so it can be called independently of FormatWhereClauseFromFilter.
        ''' </summary>
        Public Function FormatOrderbyClauseFromFilter(filter As EntityFilter) As String

            Dim sb As StringBuilder = New StringBuilder()

            'ORDER BY
            If filter.Columns.SortColumn IsNot Nothing Then
                ' The sort field is qualified with EntityTableName in the same way as the WHERE
                ' columns, so it stays unambiguous in joined queries.
                Dim orderbyColumn As String = ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, filter.Columns.SortColumn.Field)
                Dim orderbyDirection As String

                ' Only the ASC enum value yields "ASC". Any other SortOrder value, including ones
                ' added to the enum later, falls through to "DESC".
                If filter.Columns.SortOrder = ComponentModel.ListSortDirection.Ascending Then
                    orderbyDirection = "ASC"
                Else
                    orderbyDirection = "DESC"
                End If

                ' COLLATE NOCASE is applied whatever the column's type, so text sorts ignore ASCII
                ' letter case. For example, "apple" sorts next to "Apple" instead of after every
                ' capitalised word.
                Dim sSortExpression As String = String.Format(" ORDER BY {0} COLLATE NOCASE {1} ", (orderbyColumn), (orderbyDirection))
                sb.Append(sSortExpression)
            End If
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' AppendConditions puts a logic operator between successive calls and writes nothing
        ''' itself for a condition. Each override must therefore append one complete boolean
        ''' expression to info.StringBuilder and bind its values on info.Command. Writing nothing
        ''' would leave two operators side by side.
        ''' </summary>
        Public MustOverride Sub PropertyToQuery(prop As IProperty, info As FilterToQueryInfo)

        ''' <summary>
        ''' Recursively writes one condition group. Plain conditions come first, then each sub-group
        ''' in parentheses, all joined by the group's own operator. For example, an AND group
        ''' holding conditions A and B plus an OR sub-group of C and D becomes "A AND B AND (C OR
        ''' D)". Because conditions are emitted before sub-groups, the text follows that order and
        ''' not any other ordering kept by the container.
        ''' </summary>
        Private Sub AppendConditions(sb As StringBuilder,
                                    info As FilterToQueryInfo,
                                    cc As ConditionContainer)
            ' Shared by both loops. A sub-group that follows the plain conditions therefore still
            ' gets a leading operator, and only the very first item in the group goes without one.
            Dim bIsFirstCondition As Boolean = True

            'Build region where conditions are applied
            Dim expLogicOperator As String
            ' The operator is resolved before anything is written for this group. An unknown value
            ' throws before any of the group's text is added, although a parent call may already
            ' have written the opening parenthesis.
            Select Case cc.ConditionsOperator
                Case ConditionContainer.ConditionsOperatorEnum.And
                    expLogicOperator = " AND "
                Case ConditionContainer.ConditionsOperatorEnum.Or
                    expLogicOperator = " OR "
                Case Else
                    Throw New Exception("Unknown condition operator")
            End Select

            'foreach condition in condition group
            For Each cond As Condition In cc.Conditions
                ' Writing the separator before every item except the first avoids having to trim a
                ' trailing " AND " or " OR " once the loop ends.
                If bIsFirstCondition = False Then
                    sb.Append(expLogicOperator)
                End If
                ' Only cond.EntityProperty is passed on. The override reaches the operator and its
                ' values through the property, as the handlers below do with prop.Operator.
                PropertyToQuery(cond.EntityProperty, info)
                bIsFirstCondition = False
            Next

            ' Nesting to any depth is handled by recursion. Each level reuses the same builder and
            ' info, so parameter numbering carries on across groups.
            For Each conditionContainer As ConditionContainer In cc.ConditionContainers
                If bIsFirstCondition = False Then
                    sb.Append(expLogicOperator)
                End If
                ' The parentheses keep the sub-group's own operator from mixing with this group's.
                ' For example, an OR sub-group inside an AND group keeps its meaning as "A AND (C
                ' OR D)" and not "A AND C OR D". A sub-group with neither conditions nor
                ' sub-groups produces "()".
                sb.Append("("c)
                AppendConditions(sb, info, conditionContainer)
                sb.Append(")"c)
                bIsFirstCondition = False
            Next

        End Sub
        ''' <summary>
        ''' Always throws NotImplementedException. Passing GetOperatorTypeName's result makes the
        ''' message name the operator class that has no handler.
        ''' </summary>
        Public Sub AssertNotimplemented(typeName As String)
            Throw New NotImplementedException(String.Format("No operator to SQL handler is implemented for type '{0}'", (typeName)))
        End Sub
        ''' <summary>
        ''' Gives the runtime class name of the property's operator, such as the operator types
        ''' listed in the OperatorType attributes. It throws if prop.Operator is Nothing.
        ''' </summary>
        Public Function GetOperatorTypeName(prop As IProperty) As String
            Return prop.Operator.GetType().Name
        End Function
        ''' <summary>
        ''' Shared by all single-value comparisons. The template uses {0} for the qualified column
        ''' and {1} for the parameter name. For example, "{0} &gt; {1}" becomes
        ''' "&lt;table&gt;.&lt;field&gt; &gt; &lt;name&gt;", and value is bound under that name with
        ''' the given DbType. The template may wrap either placeholder, as in "DATE({0}) =
        ''' DATE({1})", and may leave {0} out entirely.
        ''' </summary>
        Public Sub AppendSingleValueExpression(info As FilterToQueryInfo, prop As FieldProperty, value As Object, dbType As DbType, expression As String)
            ' The name is taken before the text is written because the same name must appear both
            ' in the SQL and in the parameter collection.
            Dim valueParameterName As String = info.GetParameterName()

            info.StringBuilder.Append(String.Format(expression, ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field), (valueParameterName)))
            ' Parameters.Add with a name that is already in the collection would give the command
            ' two parameters of that name. This is why Increment is advanced after each name, as
            ' every helper here does before it asks for another name.
            info.Command.Parameters.Add((valueParameterName), (dbType)).Value = value
            ' Every value helper advances Increment after each name it takes, so the next handler
            ' starts from the following value.
            info.Increment += 1
        End Sub

        ''' <summary>
        ''' Two-value form for BETWEEN templates, with {1} as the lower bound and {2} as the upper.
        ''' Both names are taken before any text is written. They are then bound in the same order,
        ''' low first, so {1} always carries valueLow. Swapping the two binds would invert the range
        ''' without changing the SQL.
        ''' </summary>
        Public Sub AppendBetweenValueExpression(info As FilterToQueryInfo, prop As FieldProperty, valueLow As Object, valueHigh As Object, dbType As DbType, expression As String)
            Dim valueParameterName1 As String = info.GetParameterName()
            ' Increment is advanced between the two GetParameterName calls, just as the other
            ' helpers advance it between successive names.
            info.Increment += 1
            Dim valueParameterName2 As String = info.GetParameterName()
            info.Increment += 1

            ' BETWEEN in SQLite is inclusive at both ends. For example, bounds 10 and 20 match 10,
            ' 15 and 20, and NOT BETWEEN matches everything outside that range.
            info.StringBuilder.Append(String.Format(expression, ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field), (valueParameterName1), (valueParameterName2)))
            info.Command.Parameters.Add((valueParameterName1), (dbType)).Value = valueLow
            info.Command.Parameters.Add((valueParameterName2), (dbType)).Value = valueHigh
        End Sub

        ''' <summary>
        ''' Builds a comma-separated list of parameter names, one per value, and places it at {1} of
        ''' the template. Each value is bound as DbType.String. For example, three values give
        ''' "name,name,name" with three different names, all bound in the values' order. With no
        ''' values the list text is empty and the template's parentheses stay empty.
        ''' </summary>
        Public Sub AppendMultipleStringExpression(info As FilterToQueryInfo, prop As FieldProperty, values As IEnumerable(Of String), expression As String)
            Dim sb2 As StringBuilder = New StringBuilder

            Dim bIsFirstValue As Boolean = True
            Dim valueParameterName As String
            ' The names are gathered in a separate builder because the final template needs the
            ' finished list in a single placeholder. The template is written to the shared builder
            ' only after the loop.
            For Each value In values
                If bIsFirstValue = False Then
                    sb2.Append(","c)
                End If

                valueParameterName = info.GetParameterName()
                sb2.Append(valueParameterName)

                ' Every value is bound as a string whatever the column holds, so this helper
                ' serves text IN lists only.
                info.Command.Parameters.Add((valueParameterName), (DbType.String)).Value = value
                info.Increment += 1

                bIsFirstValue = False
            Next

            ' The column is inserted at {0} after the list is known. The template decides whether
            ' COLLATE NOCASE applies to the comparison.
            info.StringBuilder.Append(String.Format(expression, ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field), sb2.ToString()))
        End Sub

        ''' <summary>
        ''' Returns a template that turns the column at {0} into an integer day, month or year. The
        ''' callers append the comparison and {1}. strftime gives zero-padded text such as '05', and
        ''' the CAST turns it into 5 so that it compares numerically with the Int32 parameter.
        ''' </summary>
        Private Function FormatDatePartFieldExpression(datePartValue As DatePart) As String
            Select Case datePartValue
                Case DatePart.Day
                    ' '%d' is the day of the month, 01 to 31. After the CAST a condition such as
                    ' "day = 5" matches the fifth of any month.
                    Return "CAST(strftime('%d',{0}) AS INTEGER)"
                Case DatePart.Month
                    Return "CAST(strftime('%m',{0}) AS INTEGER)"
                Case DatePart.Year
                    Return "CAST(strftime('%Y',{0}) AS INTEGER)"
                Case Else
                    ' Any other DatePart value throws before any text or parameter is added for
                    ' the condition.
                    Throw New NotImplementedException()
            End Select
        End Function

        ''' <summary>
        ''' Time counterpart of FormatDatePartFieldExpression, extracting hour, minute or second as
        ''' an integer. '%H' runs 00 to 23, '%M' and '%S' run 00 to 59.
        ''' </summary>
        Private Function FormatTimePartFieldExpression(timePartValue As TimePart) As String
            Select Case timePartValue
                Case TimePart.Hour
                    Return "CAST(strftime('%H',{0}) AS INTEGER)"
                Case TimePart.Minute
                    Return "CAST(strftime('%M',{0}) AS INTEGER)"
                Case TimePart.Second
                    Return "CAST(strftime('%S',{0}) AS INTEGER)"
                Case Else
                    Throw New NotImplementedException()
            End Select
        End Function

        ''' <summary>
        ''' Builds a SQLite date() expression for today shifted by a whole number of days in local
        ''' time. The offset goes into the SQL text, not into a parameter, and an Integer can only
        ''' contribute digits and a sign. For example, 0 gives "date('now','localtime')", 5 gives
        ''' "date('now','localtime','+5 days')" and -3 gives "date('now','localtime','-3 days')".
        ''' </summary>
        Private Function FormatDateRelativeOffsetExpression(days As Integer) As String
            ' Zero gets no modifier at all, which yields plain today's date.
            If days = 0 Then
                Return "date('now','localtime')"
            ElseIf days > 0 Then
                Return String.Format("date('now','localtime','+{0} days')", days)
            Else
                ' Math.Abs removes the sign because the minus is already written in the modifier,
                ' which avoids "--3 days". Integer.MinValue has no positive Integer counterpart,
                ' so Math.Abs throws OverflowException for it.
                Return String.Format("date('now','localtime','-{0} days')", Math.Abs(days))
            End If
        End Function

#Region "Field operators"
        ''' <summary>
        ''' FieldIsNull
        ''' </summary>
        <OperatorType(GetType(FieldProperty),
        GetType(StringFieldIsNullOperator),
        GetType(DateFieldIsNullOperator),
        GetType(TimeFieldIsNullOperator),
        GetType(ColorFieldIsNullOperator),
        GetType(PictureFieldIsNullOperator))>
        Sub AppendFieldIsNullOperator(info As FilterToQueryInfo, prop As FieldProperty)
            ' No parameter is bound and Increment is not advanced; the test uses only the column.
            ' One handler serves every operator type listed in the attribute, whatever the field's
            ' data type.
            info.StringBuilder.Append(String.Format("{0} IS NULL", (ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field))))
        End Sub

        ''' <summary>
        ''' FieldIsNotNull
        ''' </summary>
        <OperatorType(GetType(FieldProperty),
        GetType(StringFieldIsNotNullOperator),
        GetType(DateFieldIsNotNullOperator),
        GetType(TimeFieldIsNotNullOperator),
        GetType(ColorFieldIsNotNullOperator),
        GetType(PictureFieldIsNotNullOperator))>
        Sub AppendFieldIsNotNullOperator(info As FilterToQueryInfo, prop As FieldProperty)
            ' This is the exact negation of the IS NULL handler, and it likewise binds no value.
            info.StringBuilder.Append(String.Format("{0} IS NOT NULL", (ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field))))
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(StringFieldEqualsOperator))>
        Sub AppendStringFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldEqualsOperator)
            ' When case-sensitive, the plain "=" uses the column's own collation, which by SQLite
            ' default is BINARY.
            If typedOp.CaseSensitive Then
                AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} = {1}")
            Else
                ' Adding COLLATE NOCASE to the comparison makes SQLite fold ASCII letters only. So
                ' "abc" equals "ABC", but letters outside ASCII still differ by case.
                AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} = {1} COLLATE NOCASE")
            End If
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(StringFieldNotEqualsOperator))>
        Sub AppendStringFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldNotEqualsOperator)
            If typedOp.CaseSensitive Then
                AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} <> {1}")
            Else
                ' The same collation rule as the equals handler, applied to "<>".
                AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} <> {1} COLLATE NOCASE")
            End If
        End Sub


        <OperatorType(GetType(FieldProperty), GetType(StringFieldLikeOperator))>
        Sub AppendStringFieldLikeOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldLikeOperator)
            ' The operator's Value is bound as-is, so any % and _ it contains act as LIKE
            ' wildcards; for example "ab%" matches every text starting with "ab". SQLite's LIKE
            ' ignores ASCII case by default, and this operator has no case-sensitivity switch.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} LIKE {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(StringFieldNotLikeOperator))>
        Sub AppendStringFieldNotLikeOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldNotLikeOperator)
            ' NOT LIKE follows the same wildcard and case rules as the LIKE handler.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.String, "{0} NOT LIKE {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(StringFieldInOperator))>
        Sub AppendStringFieldInOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldInOperator)
            ' Selects the template and delegates list building and binding to
            ' AppendMultipleStringExpression.
            If typedOp.CaseSensitive Then
                AppendMultipleStringExpression(info, CType(prop, FieldProperty), typedOp.Values, "{0} IN ({1})")
            Else
                ' COLLATE NOCASE sits on the left operand, and SQLite then uses it for every
                ' comparison in the IN list.
                AppendMultipleStringExpression(info, CType(prop, FieldProperty), typedOp.Values, "{0} COLLATE NOCASE IN ({1})")
            End If
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(StringFieldNotInOperator))>
        Sub AppendStringFieldNotInOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, StringFieldNotInOperator)
            If typedOp.CaseSensitive Then
                AppendMultipleStringExpression(info, CType(prop, FieldProperty), typedOp.Values, "{0} NOT IN ({1})")
            Else
                ' Case-insensitive exclusion uses the same left-operand collation placement as the
                ' IN handler.
                AppendMultipleStringExpression(info, CType(prop, FieldProperty), typedOp.Values, "{0} COLLATE NOCASE NOT IN ({1})")
            End If
        End Sub

        ''' <summary>
        ''' EnumField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(EnumFieldEqualsOperator))>
        Sub AppendEnumFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, EnumFieldEqualsOperator)
            ' Only the Key of the chosen entry is bound, as an Int32. This means the column must
            ' hold the integer keys of the choice list, not its display text.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.Key, DbType.Int32, "{0} = {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(EnumFieldNotEqualsOperator))>
        Sub AppendEnumFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, EnumFieldNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.Key, DbType.Int32, "{0} <> {1}")
        End Sub

        ''' <summary>
        ''' IntegerField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldEqualsOperator))>
        Sub AppendIntegerFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldEqualsOperator)
            ' Integer comparisons all go through AppendSingleValueExpression with DbType.Int32 and
            ' differ only in the operator in the template.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} = {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldNotEqualsOperator))>
        Sub AppendIntegerFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} <> {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldGreaterThanOperator))>
        Sub AppendIntegerFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} > {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldGreaterEqualsThanOperator))>
        Sub AppendIntegerFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} >= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldLesserThanOperator))>
        Sub AppendIntegerFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} < {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldLesserEqualsThanOperator))>
        Sub AppendIntegerFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, "{0} <= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldBetweenOperator))>
        Sub AppendIntegerFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldBetweenOperator)
            ' The operator's two limits are passed low then high and map to {1} and {2}, and both
            ' ends are inclusive.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, "{0} BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(IntegerFieldNotBetweenOperator))>
        Sub AppendIntegerFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, IntegerFieldNotBetweenOperator)
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, "{0} NOT BETWEEN {1} AND {2}")
        End Sub

        ''' <summary>
        ''' DateField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(DateFieldEqualsOperator))>
        Sub AppendDateFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldEqualsOperator)
            ' DATE() on both sides drops any time of day before comparing. For example, a stored
            ' value at 14:30 equals a filter value for the same day at midnight.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) = DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldNotEqualsOperator))>
        Sub AppendDateFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldNotEqualsOperator)
            ' "<>" wraps both sides in DATE() as "=" does, so two times on the same day always
            ' count as equal here.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) <> DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldGreaterThanOperator))>
        Sub AppendDateFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) > DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldGreaterEqualsThanOperator))>
        Sub AppendDateFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) >= DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldLesserThanOperator))>
        Sub AppendDateFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) < DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldLesserEqualsThanOperator))>
        Sub AppendDateFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Date, "DATE({0}) <= DATE({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldBetweenOperator))>
        Sub AppendDateFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            'Exceptional case (should be able to optimize)
            'The BETWEEN operator does not consider the time part of the properties to compare.
            'We need strictly the specified range of dates.

            Dim typedOp = CType(prop.Operator, DateFieldBetweenOperator)
            'No more data is available after the end date's day (if ValueUpperLimit = Today, data is available until Today-23:59,   ValueUpperLimit then filters to Today 23:59:59)
            Dim valueUpperLimit As Date = New Date(typedOp.ValueUpperLimit.Year, typedOp.ValueUpperLimit.Month, typedOp.ValueUpperLimit.Day, 23, 59, 59)
            'No data is available before the start date's day (if ValueLowerLimit = Today, data is available from Today-00:00,  ValueLowerLimit then filters from Today 00:00:00)
            Dim valueLowerLimit As Date = New Date(typedOp.ValueLowerLimit.Year, typedOp.ValueLowerLimit.Month, typedOp.ValueLowerLimit.Day, 0, 0, 0)

            ' Unlike the other date operators, this one compares the raw column value, not DATE()
            ' of it. That is why the limits are widened to the start and end of their days above.
            ' Both limits are bound with DbType.Date.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), valueLowerLimit, valueUpperLimit, DbType.Date, "{0} BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldNotBetweenOperator))>
        Sub AppendDateFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            'Exceptional case (should be able to optimize)
            'The BETWEEN operator does not consider the time part of the properties to compare.
            'We need strictly the specified range of dates.

            Dim typedOp = CType(prop.Operator, DateFieldNotBetweenOperator)
            'No more data is available after the end date's day (if ValueUpperLimit = Today, data is available until Today-23:59,   ValueUpperLimit then filters to Today 23:59:59)
            Dim valueUpperLimit As Date = New Date(typedOp.ValueUpperLimit.Year, typedOp.ValueUpperLimit.Month, typedOp.ValueUpperLimit.Day, 23, 59, 59)
            'No data is available before the start date's day (if ValueLowerLimit = Today, data is available from Today-00:00,  ValueLowerLimit then filters from Today 00:00:00)
            Dim valueLowerLimit As Date = New Date(typedOp.ValueLowerLimit.Year, typedOp.ValueLowerLimit.Month, typedOp.ValueLowerLimit.Day, 0, 0, 0)

            ' "NOT BETWEEN" is applied to the same widened limits, so it matches values before the
            ' first day's 00:00:00 or after the last day's 23:59:59.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), valueLowerLimit, valueUpperLimit, DbType.Date, "{0} NOT BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(TagProperty), GetType(TagContainsOneOperator))>
        Sub AppendTagContainsOneOperator(info As FilterToQueryInfo, prop As TagProperty)
            Dim typedOp = CType(prop.Operator, TagContainsOneOperator)
            ' Collects one Int32 parameter per tag id. The list is used in the subquery below, not
            ' compared with an entity column directly.
            Dim sb2 As StringBuilder = New StringBuilder

            Dim bIsFirstValue As Boolean = True
            Dim valueParameterName As String
            ' Each tag contributes only its Id. Two tags give a two-name list and two bound
            ' integers. With no tags the list is empty and the subquery's IN has empty
            ' parentheses.
            For Each tagItem In typedOp.Tags
                If bIsFirstValue = False Then
                    sb2.Append(","c)
                End If

                valueParameterName = info.GetParameterName()
                sb2.Append(valueParameterName)

                ' The binding follows the naming pattern of the shared helpers, with Increment
                ' advanced after each name.
                info.Command.Parameters.Add((valueParameterName), (DbType.Int32)).Value = tagItem.Id
                info.Increment += 1

                bIsFirstValue = False
            Next

            ' The tag mapping definition comes from the manifest, so the subquery's table and
            ' column names are not stored in this class.
            Dim manyToManyDefinitionData As ManyToManyDefinitionInfo = Manifest.EntityDefinition.DatabaseTableTagMapping

            ' Keeps an entity when its id is in the set of ColumnNameA values from mapping rows
            ' whose ColumnNameB is one of the tag ids. Having any one of the tags is enough. An
            ' entity linked to several of the listed tags still appears once, because IN only
            ' tests membership.
            info.StringBuilder.Append(String.Format(
                "{0} IN (SELECT t.{3} FROM {1} t WHERE t.{4} IN ({2}))",
                ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, EntityIdFieldName),
                manyToManyDefinitionData.TableName,
                sb2.ToString(),
                manyToManyDefinitionData.ColumnNameA,
                manyToManyDefinitionData.ColumnNameB))
        End Sub

        <OperatorType(GetType(TagProperty), GetType(TagContainsAllOperator))>
        Sub AppendTagContainsAllOperator(info As FilterToQueryInfo, prop As TagProperty)
            Dim typedOp = CType(prop.Operator, TagContainsAllOperator)
            Dim sb2 As StringBuilder = New StringBuilder

            Dim bIsFirstValue As Boolean = True
            Dim valueParameterName As String
            For Each tagItem In typedOp.Tags
                If bIsFirstValue = False Then
                    sb2.Append(","c)
                End If

                valueParameterName = info.GetParameterName()
                sb2.Append(valueParameterName)

                info.Command.Parameters.Add((valueParameterName), (DbType.Int32)).Value = tagItem.Id
                info.Increment += 1

                bIsFirstValue = False
            Next

            Dim manyToManyDefinitionData As ManyToManyDefinitionInfo = Manifest.EntityDefinition.DatabaseTableTagMapping

            ' Keeps an entity only if its mapping rows cover every listed tag. The rows are
            ' grouped per entity, and the group must hold as many distinct tags as the operator
            ' lists. For example, for tags 3 and 7, an entity linked to 3 only counts 1 and is
            ' dropped, while one linked to 3, 7 and 9 counts 2 and is kept. GROUP BY and COUNT
            ' use the mapping table's ColumnNameA and ColumnNameB columns from the manifest. A
            ' repeated id raises Tags.Count above the distinct count, and then no entity
            ' qualifies.
            info.StringBuilder.Append(String.Format(
                "{0} IN (SELECT t.{4} FROM {1} t WHERE t.{5} IN ({2}) GROUP BY t.{4} HAVING COUNT(DISTINCT t.{5}) = {3})",
                ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, EntityIdFieldName),
                manyToManyDefinitionData.TableName,
                sb2.ToString(),
                typedOp.Tags.Count,
                manyToManyDefinitionData.ColumnNameA,
                manyToManyDefinitionData.ColumnNameB))

        End Sub

        ''' <summary>
        ''' BooleanField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(BooleanFieldIsTrueOperator))>
        Sub AppendBooleanFieldTrueOperator(info As FilterToQueryInfo, prop As FieldProperty)
            ' The test compares with 1, so only rows storing exactly 1 match. Nothing is bound.
            info.StringBuilder.Append(String.Format("{0} = 1", (ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field))))
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(BooleanFieldIsFalseOperator))>
        Sub AppendBooleanFieldFalseOperator(info As FilterToQueryInfo, prop As FieldProperty)
            ' The test compares with 0, so NULL values match neither this nor the true operator.
            info.StringBuilder.Append(String.Format("{0} = 0", (ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field))))
        End Sub

        ''' <summary>
        ''' DoubleField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldEqualsOperator))>
        Sub AppendDoubleFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldEqualsOperator)
            ' Double comparisons bind DbType.Double. The equals and not-equals forms compare exact
            ' binary values, so a stored value that differs in the last digit does not match.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} = {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldGreaterThanOperator))>
        Sub AppendDoubleFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} > {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldGreaterEqualsThanOperator))>
        Sub AppendDoubleFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} >= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldLesserThanOperator))>
        Sub AppendDoubleFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} < {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldLesserEqualsThanOperator))>
        Sub AppendDoubleFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} <= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldNotEqualsOperator))>
        Sub AppendDoubleFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Double, "{0} <> {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldBetweenOperator))>
        Sub AppendDoubleFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldBetweenOperator)
            ' Both limits are inclusive. For example, bounds 1.5 and 2.5 match 1.5 exactly.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Double, "{0} BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DoubleFieldNotBetweenOperator))>
        Sub AppendDoubleFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DoubleFieldNotBetweenOperator)
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Double, "{0} NOT BETWEEN {1} AND {2}")
        End Sub

        ''' <summary>
        ''' Datepart operators
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartEqualsOperator))>
        Sub AppendDateFieldPartEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartEqualsOperator)
            ' The part template already uses {0} for the column. Appending " = {1}" gives a full
            ' two-placeholder template for AppendSingleValueExpression. For example, a Month part
            ' with value 3 matches March of any year.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " = {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartNotEqualsOperator))>
        Sub AppendDateFieldPartNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " <> {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartGreaterThanOperator))>
        Sub AppendDateFieldPartGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " > {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartGreaterEqualsThanOperator))>
        Sub AppendDateFieldPartGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " >= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartLesserThanOperator))>
        Sub AppendDateFieldPartLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " < {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartLesserEqualsThanOperator))>
        Sub AppendDateFieldPartLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " <= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartBetweenOperator))>
        Sub AppendDateFieldPartBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartBetweenOperator)
            ' The BETWEEN limits are integers of the chosen part. For example, a Day part with
            ' bounds 10 and 20 matches days 10 to 20 of every month.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldPartNotBetweenOperator))>
        Sub AppendDateFieldPartNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldPartNotBetweenOperator)
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, FormatDatePartFieldExpression(typedOp.DatePart) & " NOT BETWEEN {1} AND {2}")
        End Sub

        ''' <summary>
        ''' Relative date operators
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeEqualsOperator))>
        Sub AppendDateFieldRelativeEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeEqualsOperator)
            ' Relative operators bind nothing and do not advance Increment; the offset expression
            ' is written inline. DATE() on the column drops its time, so a value from any time
            ' yesterday equals offset -1.
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) = {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeNotEqualsOperator))>
        Sub AppendDateFieldRelativeNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeNotEqualsOperator)
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) <> {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeGreaterThanOperator))>
        Sub AppendDateFieldRelativeGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeGreaterThanOperator)
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) > {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeGreaterEqualsThanOperator))>
        Sub AppendDateFieldRelativeGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeGreaterEqualsThanOperator)
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) >= {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeLesserThanOperator))>
        Sub AppendDateFieldRelativeLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeLesserThanOperator)
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) < {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeLesserEqualsThanOperator))>
        Sub AppendDateFieldRelativeLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeLesserEqualsThanOperator)
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) <= {FormatDateRelativeOffsetExpression(typedOp.Offset)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeBetweenOperator))>
        Sub AppendDateFieldRelativeBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeBetweenOperator)
            ' The lower offset is always placed first. Offsets -7 and 0 cover the last seven days
            ' plus today, while reversed offsets such as 0 and -7 match nothing, because BETWEEN
            ' needs low ≤ high.
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) BETWEEN {FormatDateRelativeOffsetExpression(typedOp.OffsetLowerLimit)} AND {FormatDateRelativeOffsetExpression(typedOp.OffsetUpperLimit)}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeNotBetweenOperator))>
        Sub AppendDateFieldRelativeNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, DateFieldRelativeNotBetweenOperator)
            ' NOT BETWEEN uses the same offset order as BETWEEN and matches days outside the
            ' inclusive range.
            info.StringBuilder.Append($"DATE({ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, prop.Field)}) NOT BETWEEN {FormatDateRelativeOffsetExpression(typedOp.OffsetLowerLimit)} AND {FormatDateRelativeOffsetExpression(typedOp.OffsetUpperLimit)}")
        End Sub

        ''' <summary>
        ''' TimeField
        ''' </summary>
        <OperatorType(GetType(FieldProperty), GetType(TimeFieldEqualsOperator))>
        Sub AppendTimeFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldEqualsOperator)
            ' The time is sent as text with the HH:mm:ss pattern and bound as DbType.String.
            ' TIME() on both sides normalises the stored value and the parameter to the same form
            ' before comparing, and it drops any date part of the stored value.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) = TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldNotEqualsOperator))>
        Sub AppendTimeFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) <> TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldGreaterThanOperator))>
        Sub AppendTimeFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) > TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldGreaterEqualsThanOperator))>
        Sub AppendTimeFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) >= TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldLesserThanOperator))>
        Sub AppendTimeFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) < TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldLesserEqualsThanOperator))>
        Sub AppendTimeFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value.ToString("HH:mm:ss"), DbType.String, "TIME({0}) <= TIME({1})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldBetweenOperator))>
        Sub AppendTimeFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldBetweenOperator)
            ' Here only the limits pass through TIME(), and the column is compared as stored. It
            ' matches as intended when the column holds plain hours:minutes:seconds text.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit.ToString("HH:mm:ss"), typedOp.ValueUpperLimit.ToString("HH:mm:ss"), DbType.String, "{0} BETWEEN TIME({1}) AND TIME({2})")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldNotBetweenOperator))>
        Sub AppendTimeFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldNotBetweenOperator)
            ' NOT BETWEEN uses the same limit formatting as BETWEEN and is inclusive at both
            ' limits before negation.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit.ToString("HH:mm:ss"), typedOp.ValueUpperLimit.ToString("HH:mm:ss"), DbType.String, "{0} NOT BETWEEN TIME({1}) AND TIME({2})")
        End Sub


        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartEqualsOperator))>
        Sub AppendTimeFieldPartEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartEqualsOperator)
            ' The time-part template extracts hour, minute or second as an integer. For example,
            ' an Hour part with value 9 matches any time from 09:00:00 to 09:59:59.
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " = {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartNotEqualsOperator))>
        Sub AppendTimeFieldPartNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartNotEqualsOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " <> {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartGreaterThanOperator))>
        Sub AppendTimeFieldPartGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartGreaterThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " > {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartGreaterEqualsThanOperator))>
        Sub AppendTimeFieldPartGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartGreaterEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " >= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartLesserThanOperator))>
        Sub AppendTimeFieldPartLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartLesserThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " < {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartLesserEqualsThanOperator))>
        Sub AppendTimeFieldPartLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartLesserEqualsThanOperator)
            AppendSingleValueExpression(info, CType(prop, FieldProperty), typedOp.Value, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " <= {1}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartBetweenOperator))>
        Sub AppendTimeFieldPartBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartBetweenOperator)
            ' Limits are part values, so an Hour part with bounds 9 and 17 matches 09:00:00 to
            ' 17:59:59.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " BETWEEN {1} AND {2}")
        End Sub

        <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartNotBetweenOperator))>
        Sub AppendTimeFieldPartNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)
            Dim typedOp = CType(prop.Operator, TimeFieldPartNotBetweenOperator)
            ' NOT BETWEEN keeps values whose extracted part lies outside the inclusive limits.
            AppendBetweenValueExpression(info, CType(prop, FieldProperty), typedOp.ValueLowerLimit, typedOp.ValueUpperLimit, DbType.Int32, FormatTimePartFieldExpression(typedOp.TimePart) & " NOT BETWEEN {1} AND {2}")
        End Sub

#End Region

    End Class
End Namespace
