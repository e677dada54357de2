Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient
Imports System.Text

Namespace Conditions
Public MustInherit Class BaseFilterToQuery

#Region "Constructor"

    ''' <summary>
    ''' Stores the three values every handler reads. The manifest resolves field columns, the table
    ''' name qualifies them, and the id column name is used only by the tag handlers to link the
    ''' entity to its tag mapping table.
    ''' </summary>
    Public Sub New(manifest As IManifest, entityTableName As String, entityIdFieldName As String)
        _Manifest = manifest
        _EntityTableName = entityTableName
        _EntityIdFieldName = entityIdFieldName
    End Sub

#End Region 'Constructor

#Region "Properties"

    ''' <summary>
    ''' Every FilterToQueryInfo gets this manifest, and the column name helper receives it for each
    ''' field column. The tag handlers also read their mapping table from it, through
    ''' EntityDefinition.DatabaseTableTagMapping.
    ''' </summary>
    Public ReadOnly Property Manifest As IManifest
    ''' <summary>
    ''' Passed to the column name helper with each field so that column references are qualified by
    ''' the entity table and stay unambiguous inside the tag subqueries.
    ''' </summary>
    Public ReadOnly Property EntityTableName As String
    ''' <summary>
    ''' Read only by the two tag handlers, through the two-argument helper overload, as the left
    ''' side of their IN subquery.
    ''' </summary>
    Public ReadOnly Property EntityIdFieldName As String

#End Region 'Properties

#Region "Methods"

    ''' <summary>
    ''' Translate a single property condition into SQL
    ''' </summary>
    ''' <param name="prop"></param>
    ''' <param name="info"></param>
    Public MustOverride Sub PropertyToQuery(prop As IProperty, info As FilterToQueryInfo)

    ''' <summary>
    ''' Given a filter, return a where clase (inc where inself )
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <returns></returns>
    Public Function FormatWhereClauseFromFilter(filter As EntityFilter, cmd As SqlCommand) As String

        ' Stays empty unless the filter has conditions, so an empty string is the result for
        ' filters with nothing to test.
        Dim m As New StringBuilder

        ' A null root and an empty root both skip the WHERE keyword entirely. Callers can
        ' therefore append the result to a SELECT without checking it first.
        If filter.ConditionRoot IsNot Nothing AndAlso Not filter.ConditionRoot.IsEmpty Then

            ' The leading and trailing spaces let the clause be concatenated straight after a
            ' table name and before the first condition without extra padding.
            m.Append(" WHERE ")

            ' Package other relevant info, to go along with the SB
            Dim o As New FilterToQueryInfo(Me.Manifest, cmd, m)

            ' The same builder is passed directly and inside the info object. Separators written
            ' by AppendConditions and expressions written by handlers through info.StringBuilder
            ' therefore land in one buffer, in call order. Parameters are added to cmd while the
            ' text is built, so cmd must be the command that later runs this clause.
            AppendConditions(m, o, filter.ConditionRoot)

        End If

        ' The text holds only parameter names and column names. The values themselves travel on
        ' cmd.Parameters, which the caller must keep together with this string.
        Return m.ToString()

    End Function

    ''' <summary>
    ''' Given a filter, return a Order by clause
    ''' </summary>
    ''' <param name="filter"></param>
    ''' <returns></returns>
    Public Function FormatOrderbyClauseFromFilter(filter As EntityFilter) As String

        ' Returned empty when no sort column is set, so an unsorted filter adds nothing to the
        ' query.
        Dim m As New StringBuilder

        ' Only the column decides whether a clause is written; SortOrder is read only after a
        ' column is found.
        If filter.Columns.SortColumn IsNot Nothing Then

            ' Get the field default name
            Dim f As String = Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, Me.EntityTableName, filter.Columns.SortColumn.Field)

            Dim o As String

            ' Only Ascending maps to ASC. Every other SortOrder value falls to the Else branch and
            ' sorts descending.
            Select Case filter.Columns.SortOrder

                Case ComponentModel.ListSortDirection.Ascending

                    o = "ASC"

                Case Else

                    o = "DESC"

            End Select

            ' The column goes into the text as a qualified name rather than a parameter, because
            ' SQL Server does not accept parameters as identifiers. For an ascending sort the
            ' result reads " ORDER BY <qualified column> ASC ".
            m.Append(String.Format(" ORDER BY {0} {1} ", f, o))

        End If

        Return m.ToString

    End Function

    ''' <summary>
    ''' Add formatting around Conditions and ConditionsContainers
    ''' </summary>
    ''' <param name="sb"></param>
    ''' <param name="info"></param>
    ''' <param name="cc"></param>
    Private Sub AppendConditions(sb As StringBuilder, info As FilterToQueryInfo, cc As ConditionContainer)

        ' Are we at the first index ?
        Dim uc As Boolean = True

        ' Get the operator for the condition container
        Dim bo As String

        ' The joining word is chosen once per container and used between all of its children. An
        ' unrecognised operator throws before anything for this container is written, although
        ' text from enclosing containers may already be in the builder.
        Select Case cc.ConditionsOperator
            Case ConditionContainer.ConditionsOperatorEnum.And
                bo = " AND "
            Case ConditionContainer.ConditionsOperatorEnum.Or
                bo = " OR "
            Case Else
                Throw New Exception("Unknown condition operator")
        End Select

        ' Walk over all conditions
        For Each c As Condition In cc.Conditions

            ' The flag is True only before the first child, so the joining word goes between
            ' children and never leads or trails.
            If Not uc Then
                sb.Append(bo)
            End If

            ' The abstract PropertyToQuery writes the condition's SQL and parameters through info.
            ' It is expected to append exactly one expression, so the joining words stay balanced.
            PropertyToQuery(c.EntityProperty, info)

            ' No longer first condition
            uc = False

        Next

        ' Walk over all condition containers and process them accordingly
        For Each cic As ConditionContainer In cc.ConditionContainers

            ' The flag carries over from the conditions loop. The first child container therefore
            ' still gets a joining word if plain conditions came before it. Plain conditions are
            ' always written before child containers, whatever order they were added in. For
            ' example, an AND container holding conditions A and B and an OR child holding C and D
            ' becomes "A AND B AND (C OR D)". The parentheses keep the child's OR inside, because
            ' SQL evaluates AND before OR.
            If Not uc Then
                sb.Append(bo)
            End If

            ' Container start hook
            sb.Append("("c)

            ' Recursive call
            AppendConditions(sb, info, cic)

            ' Contaner close hook
            sb.Append(")"c)

            ' No longer first condition
            uc = False

        Next

    End Sub

    ''' <summary>
    ''' Always throws NotImplementedException, with typeName quoted in the message; a name such as
    ''' the one GetOperatorTypeName returns fits that message.
    ''' </summary>
    Public Sub AssertNotimplemented(typeName As String)

        Throw New NotImplementedException($"No operator to SQL handler is implemented for type '{typeName}'")

    End Sub

    ''' <summary>
    ''' Get the operator name
    ''' </summary>
    ''' <param name="prop"></param>
    ''' <returns></returns>
    Public Function GetOperatorTypeName(prop As IProperty) As String

        ' Returns the runtime class name of the operator instance, not its declared type. An
        ' integer equality condition, for example, yields "IntegerFieldEqualsOperator".
        Return prop.Operator.GetType.Name

    End Function

    Public Sub AppendAlwaysFalseExpression(info As FilterToQueryInfo)

        ' Grab the paramter name
        Dim paramaterName = info.GetParameterName()

        ' Writes a predicate that no row satisfies, with no parameter attached. The IN-list and
        ' tag handlers use it when their list is empty, because an empty IN () list is a syntax
        ' error in SQL Server. Inside an AND container it makes the container match nothing.
        ' Inside an OR container the other branches still decide.
        info.StringBuilder.Append("0=1")

    End Sub

    ''' <summary>
    ''' Append single value condition
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="prop"></param>
    ''' <param name="value"></param>
    ''' <param name="dbType"></param>
    ''' <param name="expression"></param>
    Public Sub AppendSingleValueExpression(info As FilterToQueryInfo, prop As FieldProperty, value As Object, dbType As SqlDbType, expression As String)

        ' Grab the paramter name
        Dim pn As String = info.GetParameterName()

        ' Build condition SQL
        info.StringBuilder.Append(String.Format(expression, Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field), pn))

        ' Add parameter to command
        info.Command.Parameters.Add(pn, dbType).Value = value

        ' Increment
        info.Increment += 1

    End Sub

    ''' <summary>
    ''' Append between value condition
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="prop"></param>
    ''' <param name="valueLow"></param>
    ''' <param name="valueHigh"></param>
    ''' <param name="dbType"></param>
    ''' <param name="expression"></param>
    Public Sub AppendBetweenValueExpression(info As FilterToQueryInfo, prop As FieldProperty, valueLow As Object, valueHigh As Object, dbType As SqlDbType, expression As String)

        ' Grab the lower parameter name
        Dim lpn As String = info.GetParameterName()

        ' Increment incrementation
        info.Increment += 1

        ' Upper parameter name
        Dim upn As String = info.GetParameterName()

        ' Increment incrementation
        info.Increment += 1

        ' Build condition SQL
        info.StringBuilder.Append(String.Format(expression, Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field), lpn, upn))

        ' Add parameters to command
        info.Command.Parameters.Add(lpn, dbType).Value = valueLow
        ' Both parameters share one SqlDbType. In the template, {0} becomes the qualified column,
        ' {1} the lower name and {2} the upper name. Increment is raised after each name is taken,
        ' so the two names differ. SQL Server's BETWEEN includes both limits. For example, an
        ' integer range of 5 to 10 writes "<col> BETWEEN <lower> AND <upper>" with values 5 and
        ' 10, and matches 5 through 10 inclusive. Low and high are passed as given; when low
        ' exceeds high, BETWEEN matches nothing.
        info.Command.Parameters.Add(upn, dbType).Value = valueHigh

    End Sub

    ''' <summary>
    ''' Append multiple string expression
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="prop"></param>
    ''' <param name="values"></param>
    ''' <param name="expression"></param>
    Public Sub AppendMultipleStringExpression(info As FilterToQueryInfo, prop As FieldProperty, values As IEnumerable(Of String), expression As String)

        ' Readied values as string
        Dim valueString As New StringBuilder

        ' Not first
        Dim nf As Boolean = True

        ' Each value gets its own NVarChar parameter, and the comma-joined names fill {1} in the
        ' template. For example, three values produce three parameters and "<col> IN
        ' (<p1>,<p2>,<p3>)". The sequence is enumerated once here. With no values {1} would be
        ' empty, so the string IN handlers call Any before coming here.
        For Each v In values

            ' A comma goes before every name except the first, so the list never starts or ends
            ' with a separator.
            If Not nf Then
                valueString.Append(","c)
            End If

            ' Grab the lower parameter name
            Dim lpn As String = info.GetParameterName()

            ' Append to value string
            valueString.Append(lpn)

            ' Add parameters to command
            info.Command.Parameters.Add(lpn, SqlDbType.NVarChar).Value = v

            ' Increment incrementation
            info.Increment += 1

            ' Reset
            nf = False

        Next

        ' Build condition SQL
        info.StringBuilder.Append(String.Format(expression, Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field), valueString.ToString))

    End Sub

    ''' <summary>
    ''' Returns a template that wraps {0} in a date function. Callers append the comparison with
    ''' {1}, and AppendSingleValueExpression or AppendBetweenValueExpression later fills in the
    ''' column and parameter names. DAY, MONTH and YEAR return integers, which is why the part
    ''' handlers use SqlDbType.Int.
    ''' </summary>
    Private Function FormatDatePartFieldExpression(datePart As DatePart) As String

        Select Case datePart

            Case DatePart.Day
                Return "DAY({0})"

            Case DatePart.Month
                Return "MONTH({0})"

            Case DatePart.Year
                Return "YEAR({0})"

            ' Any other DatePart value throws while the SQL is being built, before a parameter is
            ' added for that condition.
            Case Else
                Throw New NotImplementedException

        End Select

    End Function

    ''' <summary>
    ''' Like the date part templates, but using DATEPART, which returns an integer. For example,
    ''' Hour with value 9 gives "DATEPART (HOUR,&lt;col&gt;) = &lt;p&gt;", matching every time from
    ''' 09:00:00 up to 09:59:59.
    ''' </summary>
    Private Function FormatTimePartFieldExpression(timePart As TimePart) As String

        Select Case timePart

            Case TimePart.Hour
                Return "DATEPART (HOUR,{0})"

            Case TimePart.Minute
                Return "DATEPART (MINUTE,{0})"

            Case TimePart.Second
                Return "DATEPART (SECOND,{0})"

            ' Any other TimePart value throws while the SQL is being built.
            Case Else
                Throw New NotImplementedException

        End Select

    End Function

    ''' <summary>
    ''' Builds SQL that computes the target date when the query runs, not when it is built, so a
    ''' saved filter moves with the server clock. CAST(GETDATE() AS DATE) drops the time of day. For
    ''' example, -7 gives "DATEADD(day, -7, CAST(GETDATE() AS DATE))". Because the sign is written
    ''' literally in the template, Math.Abs prevents "--7", which SQL would read as the start of a
    ''' line comment. The offset is an Integer, so only digits and a sign reach the text, and no
    ''' parameter is needed.
    ''' </summary>
    Private Function FormatDateRelativeOffsetExpression(days As Integer) As String

        If days = 0 Then

            ' Today
            Return " CAST(GETDATE() AS DATE)"

        ElseIf days > 0 Then

            ' Future
            Return $"DATEADD(day, +{days}, CAST(GETDATE() AS DATE))"

        Else

            ' Past
            Return $"DATEADD(day, -{Math.Abs(days)}, CAST(GETDATE() AS DATE))"

        End If

    End Function

#End Region 'Methods

#Region "Operators FieldProperty"

    ''' <summary>
    ''' One handler serves the null checks for five field kinds, because IS NULL needs neither a
    ''' value nor a parameter. The attribute lists the property type first and then every operator
    ''' type the method handles.
    ''' </summary>
    <OperatorType(GetType(FieldProperty), GetType(StringFieldIsNullOperator), GetType(DateFieldIsNullOperator), GetType(TimeFieldIsNullOperator), GetType(ColorFieldIsNullOperator), GetType(PictureFieldIsNullOperator))>
    Public Sub AppendFieldIsNullOperator(info As FilterToQueryInfo, prop As FieldProperty)

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} IS NULL")

    End Sub

    ''' <summary>
    ''' The counterpart of the IS NULL handler for the same five field kinds. It also writes no
    ''' parameter.
    ''' </summary>
    <OperatorType(GetType(FieldProperty), GetType(StringFieldIsNotNullOperator), GetType(DateFieldIsNotNullOperator), GetType(TimeFieldIsNotNullOperator), GetType(ColorFieldIsNotNullOperator), GetType(PictureFieldIsNotNullOperator))>
    Public Sub AppendFieldIsNotNullOperator(info As FilterToQueryInfo, prop As FieldProperty)

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} IS NOT NULL")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldEqualsOperator))>
    Public Sub AppendStringFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        ' The assignment casts prop.Operator to the declared type at run time. An operator of any
        ' other type would throw InvalidCastException, so this handler must only be reached for
        ' the operator types named in its attribute.
        Dim op As StringFieldEqualsOperator = prop.Operator

        ' COLLATE Latin1_General_CS_AS makes the comparison case- and accent-sensitive whatever
        ' the column's own collation is. The collation is applied to the column side only.
        If op.CaseSensitive Then

            AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} COLLATE Latin1_General_CS_AS = {1}")

        Else

            ' Without COLLATE, the column's collation decides whether "abc" equals "ABC".
            AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} = {1}")

        End If

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldNotEqualsOperator))>
    Public Sub AppendStringFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As StringFieldNotEqualsOperator = prop.Operator

        If op.CaseSensitive Then

            ' The same collation override as the equality handler, applied to <>.
            AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} COLLATE Latin1_General_CS_AS <> {1}")

        Else

            AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} <> {1}")

        End If

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldLikeOperator))>
    Public Sub AppendStringFieldLikeOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As StringFieldLikeOperator = prop.Operator

        ' The value is sent unchanged as a parameter. Any % or _ the user typed therefore still
        ' acts as a wildcard, and a value without wildcards behaves like equality. No collation
        ' override is applied, so case handling follows the column.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} LIKE {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldNotLikeOperator))>
    Public Sub AppendStringFieldNotLikeOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As StringFieldNotLikeOperator = prop.Operator

        ' The inverse of LIKE. Rows where the column is NULL match neither LIKE nor NOT LIKE,
        ' because the comparison yields unknown.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.NVarChar, "{0} NOT LIKE {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldInOperator))>
    Public Sub AppendStringFieldInOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As StringFieldInOperator = prop.Operator

        ' An empty list writes 0=1 instead of an IN list, because IN () would not parse.
        If op.Values.Any Then

            If op.CaseSensitive Then

                ' The collation is placed before IN, so every listed value is compared
                ' case-sensitively.
                Me.AppendMultipleStringExpression(info, prop, op.Values, "{0} COLLATE Latin1_General_CS_AS IN ({1})")

            Else

                Me.AppendMultipleStringExpression(info, prop, op.Values, "{0} IN ({1})")

            End If

        Else

            ' With no values, no parameters are added and the condition matches no rows.
            AppendAlwaysFalseExpression(info)

        End If

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(StringFieldNotInOperator))>
    Public Sub AppendStringFieldNotInOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As StringFieldNotInOperator = prop.Operator

        ' An empty list writes 1=1 instead of a NOT IN list, because NOT IN () would not parse.
        If op.Values.Any Then

            If op.CaseSensitive Then

                Me.AppendMultipleStringExpression(info, prop, op.Values, "{0} COLLATE Latin1_General_CS_AS NOT IN ({1})")

            Else

                Me.AppendMultipleStringExpression(info, prop, op.Values, "{0} NOT IN ({1})")

            End If

        Else

            ' An empty NOT IN list writes 1=1, so this condition excludes nothing and matches every row.
            info.StringBuilder.Append("1=1")

        End If

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(EnumFieldEqualsOperator))>
    Public Sub AppendEnumFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As EnumFieldEqualsOperator = prop.Operator

        ' Only the Key of the selected value is sent, as an Int parameter, so the column is
        ' compared against the stored key rather than any display text.
        AppendSingleValueExpression(info, prop, op.Value.Key, SqlDbType.Int, "{0} = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(EnumFieldNotEqualsOperator))>
    Public Sub AppendEnumFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As EnumFieldNotEqualsOperator = prop.Operator

        ' Compares the same Int key with <>. Rows whose column is NULL are not returned, because
        ' NULL <> value is unknown.
        AppendSingleValueExpression(info, prop, op.Value.Key, SqlDbType.Int, "{0} <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldEqualsOperator))>
    Public Sub AppendIntegerFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldEqualsOperator = prop.Operator

        ' Integer comparisons all follow one pattern: a single Int parameter and a template with
        ' the SQL comparison operator.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldNotEqualsOperator))>
    Public Sub AppendIntegerFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldGreaterThanOperator))>
    Public Sub AppendIntegerFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldGreaterThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldGreaterEqualsThanOperator))>
    Public Sub AppendIntegerFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldLesserThanOperator))>
    Public Sub AppendIntegerFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldLesserEqualsThanOperator))>
    Public Sub AppendIntegerFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, "{0} <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldBetweenOperator))>
    Public Sub AppendIntegerFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldBetweenOperator = prop.Operator

        ' Both limits are sent as Int parameters, and BETWEEN includes both.
        Me.AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, "{0} BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(IntegerFieldNotBetweenOperator))>
    Public Sub AppendIntegerFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As IntegerFieldNotBetweenOperator = prop.Operator

        ' NOT BETWEEN keeps rows strictly below the lower limit or strictly above the upper limit.
        Me.AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, "{0} NOT BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldEqualsOperator))>
    Public Sub AppendDateFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldEqualsOperator = prop.Operator

        ' The DateTime value is sent as SqlDbType.DateTime with whatever time of day it carries.
        ' This handler does not widen it to a whole day, unlike the between handlers.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldNotEqualsOperator))>
    Public Sub AppendDateFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldGreaterThanOperator))>
    Public Sub AppendDateFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldGreaterThanOperator = prop.Operator

        ' Uses the same DateTime parameter as the equality handler, with the time of day included
        ' in the comparison.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldGreaterEqualsThanOperator))>
    Public Sub AppendDateFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldLesserThanOperator))>
    Public Sub AppendDateFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldLesserEqualsThanOperator))>
    Public Sub AppendDateFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.DateTime, "{0} <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldBetweenOperator))>
    Public Sub AppendDateFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldBetweenOperator = prop.Operator

        ' Adjust filter values to incorporate time dimension for inclusive filtering
        Dim valueHigh As New DateTime(op.ValueUpperLimit.Year, op.ValueUpperLimit.Month, op.ValueUpperLimit.Day, 23, 59, 59)
        ' The lower limit is moved to midnight and the upper limit to 23:59:59, so the range
        ' covers whole calendar days. For example, a lower limit at 14:30 becomes 00:00:00 of that
        ' day, and an upper limit at 08:00 becomes 23:59:59 of its day. The constructor leaves
        ' milliseconds at zero.
        Dim valueLow As New DateTime(op.ValueLowerLimit.Year, op.ValueLowerLimit.Month, op.ValueLowerLimit.Day, 0, 0, 0)

        AppendBetweenValueExpression(info, prop, valueLow, valueHigh, SqlDbType.DateTime, "{0} BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldNotBetweenOperator))>
    Public Sub AppendDateFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldNotBetweenOperator = prop.Operator

        ' Adjust filter values to incorporate time dimension for inclusive filtering
        Dim valueHigh As New DateTime(op.ValueUpperLimit.Year, op.ValueUpperLimit.Month, op.ValueUpperLimit.Day, 23, 59, 59)
        ' Widened the same way as the between handler, so NOT BETWEEN excludes whole days at both
        ' ends.
        Dim valueLow As New DateTime(op.ValueLowerLimit.Year, op.ValueLowerLimit.Month, op.ValueLowerLimit.Day, 0, 0, 0)

        AppendBetweenValueExpression(info, prop, valueLow, valueHigh, SqlDbType.DateTime, "{0} NOT BETWEEN {1} AND {2}")

    End Sub

#End Region 'Operators FieldProperty

#Region "Operators TagProperty"

    ' TagContainsOneOperator
    ' TagContainsAllOperator

    <OperatorType(GetType(TagProperty), GetType(TagContainsOneOperator))>
    Public Sub AppendTagContainsOneOperator(info As FilterToQueryInfo, prop As TagProperty)

        ' Each tag's Id is sent as its own Int parameter. The comma-joined names form the IN list
        ' of the subquery.
        Dim op As TagContainsOneOperator = prop.Operator

        Dim p As String

        ' Readied values as string
        Dim valueString As New StringBuilder

        ' Not first
        Dim nf As Boolean = True

        ' An empty tag list writes 0=1, because the subquery's IN list would otherwise be empty.
        If op.Tags.Any Then

            For Each v In op.Tags

                If Not nf Then
                    valueString.Append(","c)
                End If

                ' Grab the lower parameter name
                p = info.GetParameterName()

                ' Append to value string
                valueString.Append(p)

                ' Add parameters to command
                info.Command.Parameters.Add(p, SqlDbType.Int).Value = v.Id

                ' Increment incrementation
                info.Increment += 1

                ' Reset
                nf = False

            Next

            ' In the mapping table, ColumnNameA is selected and compared with the entity id
            ' column, and ColumnNameB is filtered by tag id. In the template, {3} is ColumnNameA
            ' and {4} is ColumnNameB. For example, tags 4 and 9 match every entity mapped to
            ' either tag.
            Dim m2m = Manifest.EntityDefinition.DatabaseTableTagMapping

            ' Build condition SQL
            info.StringBuilder.Append(String.Format("{0} IN (SELECT t.{3} FROM {1} t WHERE t.{4} IN ({2}))",
                                                    Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, EntityIdFieldName),
                                                    m2m.TableName, valueString.ToString, m2m.ColumnNameA,
                                                    m2m.ColumnNameB))

        Else

            AppendAlwaysFalseExpression(info)

        End If

    End Sub

    <OperatorType(GetType(TagProperty), GetType(TagContainsAllOperator))>
    Public Sub AppendTagContainsAllOperator(info As FilterToQueryInfo, prop As TagProperty)

        ' Builds the same parameter list as the contains-one handler. The difference lies only in
        ' the grouping added to the subquery.
        Dim op As TagContainsAllOperator = prop.Operator

        Dim p As String

        ' Readied values as string
        Dim valueString As New StringBuilder

        ' Not first
        Dim nf As Boolean = True

        If op.Tags.Any Then

            For Each v In op.Tags

                If Not nf Then
                    valueString.Append(","c)
                End If

                ' Grab the lower parameter name
                p = info.GetParameterName()

                ' Append to value string
                valueString.Append(p)

                ' Add parameters to command
                info.Command.Parameters.Add(p, SqlDbType.Int).Value = v.Id

                ' Increment incrementation
                info.Increment += 1

                ' Reset
                nf = False

            Next

            ' Here {3} is the number of tags, written as a literal integer, while {4} and {5} are
            ' ColumnNameA and ColumnNameB. After filtering to the listed tags, each entity's rows
            ' are grouped and kept only when the distinct tag count equals the list length. For
            ' example, with three tags, an entity mapped to two of them counts 2, not 3, and is
            ' left out.
            Dim m2m = Manifest.EntityDefinition.DatabaseTableTagMapping

            ' Build condition SQL
            info.StringBuilder.Append(String.Format("{0} IN (SELECT t.{4} FROM {1} t WHERE t.{5} IN ({2}) GROUP BY t.{4} HAVING COUNT(DISTINCT t.{5}) = {3})",
                                                    Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(EntityTableName, EntityIdFieldName),
                                                    m2m.TableName, valueString.ToString, op.Tags.Count, m2m.ColumnNameA,
                                                    m2m.ColumnNameB))

        Else

            ' Unlike the contains-one handler, nothing is grouped here. The empty list goes
            ' straight to 0=1.
            AppendAlwaysFalseExpression(info)

        End If

    End Sub

#End Region 'Operators TagProperty

#Region "Operators NEW"

    <OperatorType(GetType(FieldProperty), GetType(BooleanFieldIsTrueOperator))>
    Public Sub AppendBooleanFieldTrueOperator(info As FilterToQueryInfo, prop As FieldProperty)

        ' Compares with the literal 1, so no parameter is used. Rows where the column is NULL
        ' match neither this nor the false handler.
        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} = 1")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(BooleanFieldIsFalseOperator))>
    Public Sub AppendBooleanFieldFalseOperator(info As FilterToQueryInfo, prop As FieldProperty)

        ' Compares with the literal 0. As with the true handler, NULL rows fall outside this
        ' condition.
        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} = 0")

    End Sub

    ' DoubleFieldEqualsOperator 
    ' DoubleFieldLesserThanOperator 
    ' DoubleFieldGreaterEqualsThanOperator
    ' DoubleFieldGreaterThanOperator
    ' DoubleFieldLesserEqualsThanOperator
    ' DoubleFieldNotEqualsOperator
    ' DoubleFieldBetweenOperator
    ' DoubleFieldNotBetweenOperator

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldEqualsOperator))>
    Public Sub AppendDoubleFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldEqualsOperator = prop.Operator

        ' SqlDbType.Float is SQL Server's 8-byte float, which matches the .NET Double held by
        ' these operators.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldGreaterThanOperator))>
    Public Sub AppendDoubleFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldGreaterThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldGreaterEqualsThanOperator))>
    Public Sub AppendDoubleFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldLesserThanOperator))>
    Public Sub AppendDoubleFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldLesserEqualsThanOperator))>
    Public Sub AppendDoubleFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldNotEqualsOperator))>
    Public Sub AppendDoubleFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Float, "{0} <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldBetweenOperator))>
    Public Sub AppendDoubleFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldBetweenOperator = prop.Operator

        ' Both limits are sent as Float parameters, and both are included.
        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Float, "{0} BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DoubleFieldNotBetweenOperator))>
    Public Sub AppendDoubleFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DoubleFieldNotBetweenOperator = prop.Operator

        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Float, "{0} NOT BETWEEN {1} AND {2}")

    End Sub

    ' DateFieldPartEqualsOperator 
    ' DateFieldPartLesserThanOperator 
    ' DateFieldPartGreaterEqualsThanOperator
    ' DateFieldPartGreaterThanOperator
    ' DateFieldPartLesserEqualsThanOperator
    ' DateFieldPartNotEqualsOperator
    ' DateFieldPartBetweenOperator
    ' DateFieldPartNotBetweenOperator

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartEqualsOperator))>
    Public Sub AppendDateFieldPartEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartEqualsOperator = prop.Operator

        ' The date part template already holds {0}, and " = {1}" is appended here, so
        ' AppendSingleValueExpression can fill both. For example, DayOfMonth with value 15 gives
        ' "DAY(<col>) = <p>", matching the 15th of any month and year.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartNotEqualsOperator))>
    Public Sub AppendDateFieldPartNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartGreaterThanOperator))>
    Public Sub AppendDateFieldPartGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartGreaterThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartGreaterEqualsThanOperator))>
    Public Sub AppendDateFieldPartGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartLesserThanOperator))>
    Public Sub AppendDateFieldPartLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartLesserEqualsThanOperator))>
    Public Sub AppendDateFieldPartLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartBetweenOperator))>
    Public Sub AppendDateFieldPartBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartBetweenOperator = prop.Operator

        ' The part function is applied to the column, and the two Int limits are compared with it.
        ' For example, Month between 6 and 8 matches months 6, 7 and 8 of every year.
        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldPartNotBetweenOperator))>
    Public Sub AppendDateFieldPartNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldPartNotBetweenOperator = prop.Operator

        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, FormatDatePartFieldExpression(op.DatePart) & " NOT BETWEEN {1} AND {2}")

    End Sub

    ' DateFieldRelativeEqualsOperator 
    ' DateFieldRelativeLesserThanOperator 
    ' DateFieldRelativeGreaterEqualsThanOperator
    ' DateFieldRelativeGreaterThanOperator
    ' DateFieldRelativeLesserEqualsThanOperator
    ' DateFieldRelativeNotEqualsOperator
    ' DateFieldRelativeBetweenOperator
    ' DateFieldRelativeNotBetweenOperator

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeEqualsOperator))>
    Public Sub AppendDateFieldRelativeEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeEqualsOperator = prop.Operator

        ' No parameter is added. The relative date expression is written inline and evaluated by
        ' the server. For example, offset 0 compares the column with CAST(GETDATE() AS DATE).
        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} = {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeNotEqualsOperator))>
    Public Sub AppendDateFieldRelativeNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeNotEqualsOperator = prop.Operator

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} <> {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeGreaterThanOperator))>
    Public Sub AppendDateFieldRelativeGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeGreaterThanOperator = prop.Operator

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} > {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeGreaterEqualsThanOperator))>
    Public Sub AppendDateFieldRelativeGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeGreaterEqualsThanOperator = prop.Operator

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} >= {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeLesserThanOperator))>
    Public Sub AppendDateFieldRelativeLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeLesserThanOperator = prop.Operator

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} < {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeLesserEqualsThanOperator))>
    Public Sub AppendDateFieldRelativeLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeLesserEqualsThanOperator = prop.Operator

        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} <= {FormatDateRelativeOffsetExpression(op.Offset)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeBetweenOperator))>
    Public Sub AppendDateFieldRelativeBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeBetweenOperator = prop.Operator

        ' Each limit becomes its own inline expression, and the limits are not reordered. For
        ' example, lower -7 and upper 0 cover seven days ago through today. If the lower offset is
        ' greater than the upper offset, BETWEEN matches nothing.
        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} BETWEEN {FormatDateRelativeOffsetExpression(op.OffsetLowerLimit)} AND {FormatDateRelativeOffsetExpression(op.OffsetUpperLimit)}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(DateFieldRelativeNotBetweenOperator))>
    Public Sub AppendDateFieldRelativeNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As DateFieldRelativeNotBetweenOperator = prop.Operator

        ' Uses the same inline expressions as the relative between handler, with NOT BETWEEN
        ' keeping dates outside that window.
        info.StringBuilder.Append($"{Helpers.ColumnNameHelper.GetFullyQualifiedColumnName(Me.Manifest, EntityTableName, prop.Field)} NOT BETWEEN {FormatDateRelativeOffsetExpression(op.OffsetLowerLimit)} AND {FormatDateRelativeOffsetExpression(op.OffsetUpperLimit)}")

    End Sub

    ' TimeFieldEqualsOperator 
    ' TimeFieldLesserThanOperator 
    ' TimeFieldGreaterEqualsThanOperator
    ' TimeFieldGreaterThanOperator
    ' TimeFieldLesserEqualsThanOperator
    ' TimeFieldNotEqualsOperator
    ' TimeFieldBetweenOperator
    ' TimeFieldNotBetweenOperator

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldEqualsOperator))>
    Public Sub AppendTimeFieldEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldEqualsOperator = prop.Operator

        ' The operator's value is converted with ToTimeSpan and sent as SqlDbType.Time, which SQL
        ' Server compares with the time of day only.
        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldNotEqualsOperator))>
    Public Sub AppendTimeFieldNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldGreaterThanOperator))>
    Public Sub AppendTimeFieldGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldGreaterThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldGreaterEqualsThanOperator))>
    Public Sub AppendTimeFieldGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldLesserThanOperator))>
    Public Sub AppendTimeFieldLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldLesserEqualsThanOperator))>
    Public Sub AppendTimeFieldLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value.ToTimeSpan, SqlDbType.Time, "{0} <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldBetweenOperator))>
    Public Sub AppendTimeFieldBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldBetweenOperator = prop.Operator

        ' Both limits are converted to TimeSpan and sent as Time parameters. The range includes
        ' both ends and does not wrap past midnight.
        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit.ToTimeSpan, op.ValueUpperLimit.ToTimeSpan, SqlDbType.Time, "{0} BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldNotBetweenOperator))>
    Public Sub AppendTimeFieldNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldNotBetweenOperator = prop.Operator

        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit.ToTimeSpan, op.ValueUpperLimit.ToTimeSpan, SqlDbType.Time, "{0} NOT BETWEEN {1} AND {2}")

    End Sub

    ' TimeFieldPartEqualsOperator 
    ' TimeFieldPartLesserThanOperator 
    ' TimeFieldPartGreaterEqualsThanOperator
    ' TimeFieldPartGreaterThanOperator
    ' TimeFieldPartLesserEqualsThanOperator
    ' TimeFieldPartNotEqualsOperator
    ' TimeFieldPartBetweenOperator
    ' TimeFieldPartNotBetweenOperator

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartEqualsOperator))>
    Public Sub AppendTimeFieldPartEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartEqualsOperator = prop.Operator

        ' The time part template already holds {0}, and " = {1}" is appended here. For example,
        ' Minute with value 30 matches every time whose minute is 30, in any hour.
        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " = {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartNotEqualsOperator))>
    Public Sub AppendTimeFieldPartNotEqualsOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartNotEqualsOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " <> {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartGreaterThanOperator))>
    Public Sub AppendTimeFieldPartGreaterThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartGreaterThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " > {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartGreaterEqualsThanOperator))>
    Public Sub AppendTimeFieldPartGreaterEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartGreaterEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " >= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartLesserThanOperator))>
    Public Sub AppendTimeFieldPartLesserThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartLesserThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " < {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartLesserEqualsThanOperator))>
    Public Sub AppendTimeFieldPartLesserEqualsThanOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartLesserEqualsThanOperator = prop.Operator

        AppendSingleValueExpression(info, prop, op.Value, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " <= {1}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartBetweenOperator))>
    Public Sub AppendTimeFieldPartBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartBetweenOperator = prop.Operator

        ' The limits are compared with the integer part, so Hour between 9 and 17 matches times
        ' from 09:00:00 up to 17:59:59.
        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " BETWEEN {1} AND {2}")

    End Sub

    <OperatorType(GetType(FieldProperty), GetType(TimeFieldPartNotBetweenOperator))>
    Public Sub AppendTimeFieldPartNotBetweenOperator(info As FilterToQueryInfo, prop As FieldProperty)

        Dim op As TimeFieldPartNotBetweenOperator = prop.Operator

        ' NOT BETWEEN on the part keeps times whose part lies outside the limits. For example,
        ' with Hour between 9 and 17, it keeps hours 0 to 8 and 18 to 23.
        AppendBetweenValueExpression(info, prop, op.ValueLowerLimit, op.ValueUpperLimit, SqlDbType.Int, FormatTimePartFieldExpression(op.TimePart) & " NOT BETWEEN {1} AND {2}")

    End Sub

    ' ColorFieldIsNotNullOperator 
    ' ColorFieldIsNullOperator 

    ' PictureFieldIsNotNullOperator 
    ' PictureFieldIsNullOperator 

#End Region

End Class
End Namespace
