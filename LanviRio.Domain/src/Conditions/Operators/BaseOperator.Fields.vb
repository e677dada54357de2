Namespace Conditions.Operators
    ' Backing fields of the date operators declared in BaseOperator.vb.

    Partial Public Class DateFieldPartBetweenOperator
        ''' <summary>
        ''' The limits are Integers read together with _datePart, not Dates as in
        ''' DateFieldBetweenOperator.
        ''' </summary>
        Private _valueLowerLimit As Integer
        Private _valueUpperLimit As Integer
        Private _datePart As DatePart
    End Class

    Partial Public Class DateFieldPartNotBetweenOperator
        ''' <summary>
        ''' Same field set as DateFieldPartBetweenOperator; each class keeps its own copy.
        ''' </summary>
        Private _valueLowerLimit As Integer
        Private _valueUpperLimit As Integer
        Private _datePart As DatePart
    End Class

    Partial Public MustInherit Class DateFieldPartSingleValueOperator
        Private _value As Integer
        Private _datePart As DatePart
    End Class

    Partial Public Class DateFieldBetweenOperator
        Private _valueLowerLimit As Date
        Private _valueUpperLimit As Date
    End Class

    Partial Public Class DateFieldNotBetweenOperator
        Private _valueLowerLimit As Date
        Private _valueUpperLimit As Date
    End Class

    Partial Public MustInherit Class DateFieldSingleValueOperator
        ''' <summary>
        ''' Single-value date operators share this one Date through their MustInherit base.
        ''' </summary>
        Private _value As Date
    End Class

    Partial Public Class DateFieldRelativeBetweenOperator
        ''' <summary>
        ''' Here the limits are Integer offsets rather than Dates, and _Value is held as a String.
        ''' </summary>
        Private _Value As String
        Private _offsetLowerLimit As Integer
        Private _offsetUpperLimit As Integer
    End Class

End Namespace
