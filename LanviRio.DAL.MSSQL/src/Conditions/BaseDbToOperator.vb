Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions.Operators

Namespace Conditions
    ''' <summary>
    ''' Read side of BaseOperatorToDb: turns the rows of one condition in the first result set of
    ''' EntityFilterSelectQueryBuilder back into an operator. The runtime-built subclass from
    ''' DbToOperatorLoader reads the operator id of the current row and calls the Get…Value and
    ''' Append…ListValue helpers below, one stored property after the other, in the order the
    ''' writer inserted them. The reader is left on the last row of the condition.
    ''' </summary>
    Public MustInherit Class BaseDbToOperator

        Public MustOverride Function GetOperator(dr As SqlDataReader) As IOperator

        ''' <summary>
        ''' Throws every time; the emitted dispatch calls it when no operator type carries the
        ''' database id of the row.
        ''' </summary>
        Public Sub AssertNotimplemented(opId As Integer)
            Throw New NotImplementedException($"Operator with database id '{opId}' is not implemented")
        End Sub

        ''' <summary>
        ''' Each stored property of an operator has its own row(s), so the next property starts on
        ''' the next row.
        ''' </summary>
        Public Sub AdvanceToNextRow(dr As SqlDataReader)
            dr.Read()
        End Sub

        Public Function GetStringValue(dr As SqlDataReader, index As Integer) As String
            Return If(dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_STRING), Nothing, dr.GetString(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_STRING))
        End Function

        Public Function GetIntegerValue(dr As SqlDataReader, index As Integer) As Integer
            Return If(dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER), 0, dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_INTEGER))
        End Function

        Public Function GetDatePartValue(dr As SqlDataReader, index As Integer) As DatePart
            Return CType(GetIntegerValue(dr, index), DatePart)
        End Function

        Public Function GetTimePartValue(dr As SqlDataReader, index As Integer) As TimePart
            Return CType(GetIntegerValue(dr, index), TimePart)
        End Function

        Public Function GetEnumValue(dr As SqlDataReader, index As Integer) As EnumKeyContainer
            Return New EnumKeyContainer(GetIntegerValue(dr, index))
        End Function

        Public Function GetDoubleValue(dr As SqlDataReader, index As Integer) As Double
            Return If(dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DOUBLE), 0, Convert.ToDouble(dr.GetValue(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DOUBLE)))
        End Function

        Public Function GetDateValue(dr As SqlDataReader, index As Integer) As Date
            Return If(dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DATE), Nothing, dr.GetDateTime(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_DATE))
        End Function

        Public Function GetTimeValue(dr As SqlDataReader, index As Integer) As TimeOnly
            Return If(dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_TIME), Nothing, TimeOnly.FromTimeSpan(dr.GetTimeSpan(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_TIME)))
        End Function

        Public Function GetBooleanValue(dr As SqlDataReader, index As Integer) As Boolean
            Return Not dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_BOOLEAN) AndAlso dr.GetBoolean(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_VALUE_BOOLEAN)
        End Function

        ''' <summary>
        ''' AddBitmapValueQuery stores no row, so there is nothing to read back.
        ''' </summary>
        Public Function GetBitmapValue(dr As SqlDataReader, index As Integer) As Drawing.Bitmap
            Return Nothing
        End Function

        ''' <summary>
        ''' A list takes as many rows as the value count of the row says. The writer stores an
        ''' empty list as one row holding an empty string, which gives no entry here.
        ''' </summary>
        Public Sub AppendStringListValue(dr As SqlDataReader, index As Integer, values As IList(Of String))
            Dim count As Integer = dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_COUNT)
            For i As Integer = 1 To count
                Dim value As String = GetStringValue(dr, index)
                If Not (count = 1 AndAlso String.IsNullOrEmpty(value)) Then values.Add(value)
                If i < count Then AdvanceToNextRow(dr)
            Next
        End Sub

        ''' <summary>
        ''' Same shape as the string list; an empty collection was stored as one row whose tag id
        ''' is NULL.
        ''' </summary>
        Public Sub AppendTagListValue(dr As SqlDataReader, index As Integer, tags As IEntityCollection(Of Tag.Tag))
            Dim converter As New TagResultToEntityConverter With {.Offset = EntityFilterSelectQueryBuilder.R1_IDX_TAG_ID}
            Dim count As Integer = dr.GetInt32(EntityFilterSelectQueryBuilder.R1_IDX_CVALUE_COUNT)
            For i As Integer = 1 To count
                If Not dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_TAG_ID) Then tags.Add(converter.ConvertToEntityBase(dr))
                If i < count Then AdvanceToNextRow(dr)
            Next
        End Sub

    End Class
End Namespace
