Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for simple integer field operators operators.
    ''' </summary>
    Public MustInherit Class IntegerFieldSingleValueOperator
        Inherits BaseOperator
        Implements IIntegerOperator

        ''' <summary>
        ''' The single comparison value, which starts at 0 for a new operator.
        ''' </summary>
        Private _value As Integer

        ''' <summary>
        ''' Gets/sets the value.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorIntegerGeneral")>
        <LocDisplayName("Value")>
        <DatabaseIndex(1)>
        Public Overridable Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                ' Any integer is accepted. The value is stored and marked dirty first, and
                ' listeners are notified last.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Plain ToString with no extra text. For example, -12 shows as "-12", and the default
            ' shows as "0".
            Return Value.ToString()
        End Function
    End Class
End Namespace
