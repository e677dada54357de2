Imports System.Data.SQLite
Imports System.Reflection.Emit
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Manifest

Namespace Conditions

    ''' <summary>
    ''' Turns the current reader row into an operator object, choosing the operator kind from the
    ''' condition's operator type column and reading its values from the other columns.
    ''' </summary>
    Public Class StaticDbToOperator
        Inherits BaseDbToOperator

        ''' <summary>
        ''' The operator id is read by GetOperatorId, and each supported id maps to one builder
        ''' below. For example, id 105 produces an IntegerFieldBetweenOperator, which reads two
        ''' rows. Any other id is passed to AssertNotimplemented, and if that call returns, the
        ''' caller receives Nothing.
        ''' </summary>
        Public Overrides Function GetOperator(ByVal dr As SQLiteDataReader) As IOperator
            Dim opId = GetOperatorId(dr)
            Select Case opId
                Case OperatorDatabaseId.ID_STRING_EQUALS
                    Return GetOperator_StringFieldEqualsOperator(dr)
                Case OperatorDatabaseId.ID_STRING_NULL
                    Return GetOperator_StringFieldIsNullOperator(dr)
                Case OperatorDatabaseId.ID_STRING_IN
                    Return GetOperator_StringFieldInOperator(dr)
                Case OperatorDatabaseId.ID_INTEGER_BETWEEN
                    Return GetOperator_IntegerFieldBetweenOperator(dr)
                Case OperatorDatabaseId.ID_TAG_CONTAINS_ONE
                    Return GetOperator_TagContainsOneOperator(dr)
                Case Else
                    AssertNotimplemented(opId)
                    Return Nothing
            End Select
        End Function

        Public Function GetOperator_StringFieldEqualsOperator(ByVal dr As SQLiteDataReader) As StringFieldEqualsOperator
            Const IndexOfValue As Integer = 1
            Const IndexOfCaseSensitive As Integer = 2

            ' The value and the case flag come from the condition's rows of index 1 and 2, in the
            ' order they were stored; the reader is left on the condition's last row.
            Dim op As New StringFieldEqualsOperator
            Dim rows As New OperatorValueRows(dr)
            Do While rows.Read()
                If rows.ValueIndex = IndexOfValue Then op.Value = GetStringValue(dr, IndexOfValue)
                If rows.ValueIndex = IndexOfCaseSensitive Then op.CaseSensitive = GetBooleanValue(dr, IndexOfCaseSensitive)
            Loop
            ' MarkClean is called only after every value has been assigned, so the clean mark
            ' comes after all of the loading assignments.
            op.MarkClean()
            Return op
        End Function

        Public Function GetOperator_StringFieldInOperator(ByVal dr As SQLiteDataReader) As StringFieldInOperator
            Const IndexOfValue As Integer = 1
            Const IndexOfCaseSensitive As Integer = 2
            Dim op As New StringFieldInOperator
            ' Each row of index 1 supplies one entry of op.Values, the row of index 2 the case flag.
            Dim rows As New OperatorValueRows(dr)
            Do While rows.Read()
                AppendStringListValue(dr, IndexOfValue, op.Values)
                If rows.ValueIndex = IndexOfCaseSensitive Then op.CaseSensitive = GetBooleanValue(dr, IndexOfCaseSensitive)
            Loop
            op.MarkClean()
            Return op
        End Function

        Public Function GetOperator_StringFieldIsNullOperator(ByVal dr As SQLiteDataReader) As StringFieldIsNullOperator
            ' This operator carries no value, so the reader is not consulted.
            Dim op As New StringFieldIsNullOperator
            op.MarkClean()
            Return op
        End Function

        Public Function GetOperator_IntegerFieldBetweenOperator(ByVal dr As SQLiteDataReader) As IntegerFieldBetweenOperator
            Const IndexOfLowerLimit As Integer = 1
            Const IndexOfUpperLimit As Integer = 2

            ' The lower limit is taken from column 1 of the current row.
            Dim op As New IntegerFieldBetweenOperator With {
                .ValueLowerLimit = GetIntegerValue(dr, IndexOfLowerLimit)
            }
            ' The upper limit lives on the following row, so the reader must be advanced before
            ' column 2 is read. The caller's reader is left on that second row. Reading both
            ' limits before advancing would take them from the same row.
            AdvanceToNextRow(dr)
            op.ValueUpperLimit = GetIntegerValue(dr, IndexOfUpperLimit)
            op.MarkClean()
            Return op
        End Function

        Public Function GetOperator_TagContainsOneOperator(ByVal dr As SQLiteDataReader) As TagContainsOneOperator
            Const TagIdIndex As Integer = 1
            Dim op As New TagContainsOneOperator
            ' Each row of index 1 supplies one tag appended to op.Tags.
            Dim rows As New OperatorValueRows(dr)
            Do While rows.Read()
                AppendTagListValue(dr, TagIdIndex, op.Tags)
            Loop
            op.MarkClean()
            Return op
        End Function

    End Class

End Namespace
