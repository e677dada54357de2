Imports System.CodeDom
Imports System.Net.WebSockets
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Operators
Imports Microsoft.Data.SqlClient

Namespace Conditions
  ''' <summary>
  ''' Holds the helpers that the runtime-built subclass calls: each Add…ValueQuery appends INSERT
  ''' statements for one stored operator property to cmdInfo.QueryBuilder and binds their parameters
  ''' on cmdInfo.Command. All values of one condition end up in one batched command once
  ''' FinalizeQueryCommand copies the text over.
  ''' </summary>
  Public MustInherit Class BaseOperatorToDb

    ''' <summary>
    ''' Column names in tbl_conditions_values; every inserted row fills exactly one of them, and the
    ''' columns it leaves out get whatever the table supplies for omitted columns.
    ''' </summary>
    Private Const DB_VALUE_TYPE_STRING As String = "ValueString"
    Private Const DB_VALUE_TYPE_DATE As String = "ValueDate"
    Private Const DB_VALUE_TYPE_TIME As String = "ValueTime"
    Private Const DB_VALUE_TYPE_BOOLEAN As String = "ValueBoolean"
    Private Const DB_VALUE_TYPE_INTEGER As String = "ValueInteger"
    Private Const DB_VALUE_TYPE_DOUBLE As String = "ValueDouble"
    Private Const DB_VALUE_TYPE_TAG_ID As String = "ValueTagId"

    ''' <summary>
    ''' Returns the batched insert command for op under conditionId; in the emitted override an
    ''' operator type with no DatabaseIndex properties yields Nothing instead of a command.
    ''' </summary>
    Public MustOverride Function GetOperatorSqlCommand(op As IOperator, conditionId As Integer) As SqlCommand

    ''' <summary>
    ''' Throws every time despite its name; the emitted dispatch calls it with the operator's type
    ''' name when no known operator type matched.
    ''' </summary>
    Public Sub AssertNotimplemented(opType As String)
      Throw New NotImplementedException($"Operator of type '{opType}' is not implemented")
    End Sub


    ''' <summary>
    ''' ConditionId goes into the SQL text as a formatted integer, while value and index are
    ''' referenced by parameter name. GETDATE() stamps the row with the server clock, and the
    ''' trailing semicolon lets many calls share one CommandText.
    ''' </summary>
    Private Sub AppendSqlInsert(cmdInfo As OperatorToDbInfo, valueTypeString As String, valueParamName As String, indexParamName As String)
      cmdInfo.QueryBuilder.AppendLine($"INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,{valueTypeString}) VALUES ({cmdInfo.ConditionId},{indexParamName},GETDATE(),{valueParamName});")
    End Sub

    Public Sub AddBitmapValueQuery(cmdInfo As OperatorToDbInfo, value As String, index As Integer)
    End Sub

    Public Sub AddStringValueQuery(cmdInfo As OperatorToDbInfo, value As String, index As Integer)

      ' Names come from the shared counter, e.g. Increment 3 gives @pValue_3 and @pIndex_3, which
      ' keeps them unique across all helpers writing to the same command.
      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_STRING, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.NVarChar).Value = value.Limit(255)
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      ' Advanced only after both parameters exist; without it the next helper would add @pValue_3
      ' again and the command would carry duplicate parameter names.
      cmdInfo.Increment += 1
    End Sub

    Public Sub AddIntegerValueQuery(cmdInfo As OperatorToDbInfo, value As Integer, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_INTEGER, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Int).Value = value
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    ''' <summary>
    ''' The enum is stored by its numeric value in the ValueInteger column, as TimePart and
    ''' EnumKeyContainer keys are, so anything reading the row must convert the integer back.
    ''' </summary>
    Public Sub AddDatePartValueQuery(cmdInfo As OperatorToDbInfo, value As DatePart, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_INTEGER, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Int).Value = CInt(value)
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddTimePartValueQuery(cmdInfo As OperatorToDbInfo, value As TimePart, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_INTEGER, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Int).Value = CInt(value)
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddDoubleValueQuery(cmdInfo As OperatorToDbInfo, value As Double, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_DOUBLE, paramName, indexName)

      ' Bound as SqlDbType.Float to match the ValueDouble column, so any finite Double can be
      ' sent.
      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Float).Value = value
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Decimal).Value = index

      cmdInfo.Increment += 1
    End Sub

    ''' <summary>
    ''' Only the container's Key is persisted, in the ValueInteger column.
    ''' </summary>
    Public Sub AddEnumValueQuery(cmdInfo As OperatorToDbInfo, value As EnumKeyContainer, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_INTEGER, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Int).Value = value.Key
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddDateValueQuery(cmdInfo As OperatorToDbInfo, value As Date, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_DATE, paramName, indexName)

      ' SqlDbType.Date carries no time of day, so only the date part of value reaches ValueDate.
      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Date).Value = value
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddTimeValueQuery(cmdInfo As OperatorToDbInfo, value As TimeOnly, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_TIME, paramName, indexName)

      ' Converted to TimeSpan because SqlClient binds Time parameters as TimeSpan values.
      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Time).Value = value.ToTimeSpan
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddBooleanValueQuery(cmdInfo As OperatorToDbInfo, value As Boolean, index As Integer)

      Dim paramName As String = $"@pValue_{cmdInfo.Increment}"
      Dim indexName As String = $"@pIndex_{cmdInfo.Increment}"

      AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_BOOLEAN, paramName, indexName)

      cmdInfo.Command.Parameters.Add(paramName, SqlDbType.Bit).Value = value
      cmdInfo.Command.Parameters.Add(indexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    Public Sub AddStringListValueQuery(cmdInfo As OperatorToDbInfo, values As IEnumerable(Of String), index As Integer)

      Dim paramIndexName As String = $"@pIndex_{cmdInfo.Increment}"
      Dim paramInc As Integer = 0

      If values.Any Then
        For Each value In values
          Dim paramValueName As String = $"@pValue_{cmdInfo.Increment}_{paramInc}"

          AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_STRING, paramValueName, paramIndexName)
          cmdInfo.Command.Parameters.Add(paramValueName, SqlDbType.NVarChar).Value = value.Limit(255)

          paramInc += 1
        Next
      Else
        ' An empty list still writes one row holding an empty string, so the index keeps a row
        ' even with no values.
        Dim paramValueName As String = $"@pValue_{cmdInfo.Increment}_{paramInc}"

        AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_STRING, paramValueName, paramIndexName)
        cmdInfo.Command.Parameters.Add(paramValueName, SqlDbType.NVarChar).Value = String.Empty
      End If

      ' Bound once after the loop; every statement above refers to this same parameter name, which
      ' a single command allows.
      cmdInfo.Command.Parameters.Add(paramIndexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub

    ''' <summary>
    ''' Same shape as the string list, storing each tag's GetId in ValueTagId.
    ''' </summary>
    Public Sub AddTagListValueQuery(cmdInfo As OperatorToDbInfo, values As IEntityCollection(Of Tag.Tag), index As Integer)

      Dim paramIndexName As String = $"@pIndex_{cmdInfo.Increment}"
      Dim paramInc As Integer = 0

      If values.Any Then
        For Each value In values
          Dim paramValueName As String = $"@pValue_{cmdInfo.Increment}_{paramInc}"

          AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_TAG_ID, paramValueName, paramIndexName)
          cmdInfo.Command.Parameters.Add(paramValueName, SqlDbType.Int).Value = value.GetId

          paramInc += 1
        Next
      Else
        Dim paramValueName As String = $"@pValue_{cmdInfo.Increment}_{paramInc}"

        AppendSqlInsert(cmdInfo, DB_VALUE_TYPE_TAG_ID, paramValueName, paramIndexName)
        ' For an empty collection the single placeholder row carries DBNull as its tag id.
        cmdInfo.Command.Parameters.Add(paramValueName, SqlDbType.Int).Value = DBNull.Value
      End If

      cmdInfo.Command.Parameters.Add(paramIndexName, SqlDbType.Int).Value = index

      cmdInfo.Increment += 1
    End Sub
  End Class
End Namespace
