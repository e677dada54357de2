Namespace Conditions.Operators

    Public Class OperatorDisplayName

        '--- Must be the same as in <ConsoleApp>.Engine.Selection.SqlServer.SqlHelper
        Public Const OP_EQUALS As String = "Equals"
        Public Const OP_NOT_EQUALS As String = "NotEquals"
        Public Const OP_NULL As String = "Null"
        Public Const OP_NOT_NULL As String = "NotNull"

        ''' <summary>
        ''' The names here are shared across data types rather than defined per type. For example,
        ''' OP_EQUALS has no string or integer prefix, unlike the id constants.
        ''' </summary>
        Public Const OP_LIKE As String = "Like"
        Public Const OP_NOT_LIKE As String = "NotLike"
        Public Const OP_IN As String = "In"
        Public Const OP_NOT_IN As String = "NotIn"

        Public Const OP_BETWEEN As String = "Between"
        Public Const OP_NOT_BETWEEN As String = "NotBetween"
        Public Const OP_GREATER_THAN As String = "GreaterThan"
        Public Const OP_GREATER_EQUALS_THAN As String = "GreaterEqualsThan"
        Public Const OP_LESSER_THAN As String = "LesserThan"
        Public Const OP_LESSER_EQUALS_THAN As String = "LesserEqualsThan"

        ''' <summary>
        ''' ContainsOne and ContainsAll are operation names. They share no numbering with the
        ''' database ids.
        ''' </summary>
        Public Const OP_CONTAINS_ONE As String = "ContainsOne"
        Public Const OP_CONTAINS_ALL As String = "ContainsAll"

        ''' <summary>
        ''' These are the names of the two boolean operators, not boolean values.
        ''' </summary>
        Public Const OP_TRUE As String = "True"
        Public Const OP_FALSE As String = "False"

        ''' <summary>
        ''' Only the date-part, relative-date and time-part families get names with their own
        ''' prefix. The other families reuse the plain names above.
        ''' </summary>
        Public Const OP_DATE_PART_EQUALS As String = "DatePartEquals"
        Public Const OP_DATE_PART_NOT_EQUALS As String = "DatePartNotEquals"
        Public Const OP_DATE_PART_GREATER_THAN As String = "DatePartGreaterThan"
        Public Const OP_DATE_PART_GREATER_EQUALS_THAN As String = "DatePartGreaterEqualsThan"
        Public Const OP_DATE_PART_LESSER_THAN As String = "DatePartLesserThan"
        Public Const OP_DATE_PART_LESSER_EQUALS_THAN As String = "DatePartLesserEqualsThan"
        Public Const OP_DATE_PART_BETWEEN As String = "DatePartBetween"
        Public Const OP_DATE_PART_NOT_BETWEEN As String = "DatePartNotBetween"

        Public Const OP_DATE_RELATIVE_EQUALS As String = "DateRelativeEquals"
        Public Const OP_DATE_RELATIVE_NOT_EQUALS As String = "DateRelativeNotEquals"
        Public Const OP_DATE_RELATIVE_GREATER_THAN As String = "DateRelativeGreaterThan"
        Public Const OP_DATE_RELATIVE_GREATER_EQUALS_THAN As String = "DateRelativeGreaterEqualsThan"
        Public Const OP_DATE_RELATIVE_LESSER_THAN As String = "DateRelativeLesserThan"
        Public Const OP_DATE_RELATIVE_LESSER_EQUALS_THAN As String = "DateRelativeLesserEqualsThan"
        Public Const OP_DATE_RELATIVE_BETWEEN As String = "DateRelativeBetween"
        Public Const OP_DATE_RELATIVE_NOT_BETWEEN As String = "DateRelativeNotBetween"

        Public Const OP_TIME_PART_EQUALS As String = "TimePartEquals"
        Public Const OP_TIME_PART_NOT_EQUALS As String = "TimePartNotEquals"
        Public Const OP_TIME_PART_GREATER_THAN As String = "TimePartGreaterThan"
        Public Const OP_TIME_PART_GREATER_EQUALS_THAN As String = "TimePartGreaterEqualsThan"
        Public Const OP_TIME_PART_LESSER_THAN As String = "TimePartLesserThan"
        Public Const OP_TIME_PART_LESSER_EQUALS_THAN As String = "TimePartLesserEqualsThan"
        Public Const OP_TIME_PART_BETWEEN As String = "TimePartBetween"
        Public Const OP_TIME_PART_NOT_BETWEEN As String = "TimePartNotBetween"

        ''' <summary>
        ''' Resolves the name from the operator's runtime type. A subclass therefore needs its own
        ''' attribute, and passing Nothing throws before any lookup is made.
        ''' </summary>
        Public Shared Function GetDisplayName(ByVal [operator] As IOperator) As String
            Return GetDisplayName([operator].GetType())
        End Function

        ''' <summary>
        ''' Returns the DisplayName of the first LocOperatorNameAttribute declared directly on the
        ''' type, ignoring inherited attributes. The OP_ constants play no part in this lookup.
        ''' </summary>
        Public Shared Function GetDisplayName(ByVal operatorType As Type) As String
            Dim attributes As Object() = operatorType.GetCustomAttributes(GetType(Attributes.LocOperatorNameAttribute), False)
            If attributes IsNot Nothing AndAlso attributes.Any Then
                Return CType(attributes.First, Attributes.LocOperatorNameAttribute).DisplayName
            Else
                ' A missing attribute throws rather than falling back to a default name, so every
                ' operator class shown in the interface must carry one.
                Throw New NotImplementedException((String.Format("No resource string present for type '{0}'", operatorType.Name)))
            End If
        End Function

    End Class

End Namespace
