Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for simple double field operators.
    ''' </summary>
    Public MustInherit Class DoubleFieldSingleValueOperator
        Inherits BaseOperator
        Implements IDoubleOperator

        ''' <summary>
        ''' The single comparison value, which defaults to 0.0 until it is set.
        ''' </summary>
        Private _value As Double

        ''' <summary>
        ''' Gets/sets the value.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDoubleGeneral")>
        <LocDisplayName("Value")>
        <DatabaseIndex(1)>
        Public Overridable Property Value As Double
            Get
                Return _value
            End Get
            Set(value As Double)
                ' Stores the value and marks the operator dirty before raising the change
                ' notification.
                _value = value
                MarkDirty()
                OnPropertyChanged("Value")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Uses current-culture ToString, so 2.5 shows as "2.5" or "2,5" depending on the
            ' user's culture.
            Return Value.ToString()
        End Function
    End Class
End Namespace
