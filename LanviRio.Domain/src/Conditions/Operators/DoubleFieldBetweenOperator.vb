Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is between the two given values.
    ''' </summary>
    <DisplayOrder(30)>
    <DatabaseId(605)>
    <LocOperatorName("Between")>
    Public Class DoubleFieldBetweenOperator
        Inherits BaseOperator
        Implements IDoubleOperator

        ''' <summary>
        ''' Both limits default to 0.0 and are not kept in order, so a lower limit above the upper
        ''' limit is stored without complaint.
        ''' </summary>
        Private _valueLowerLimit As Double
        Private _valueUpperLimit As Double

        ''' <summary>
        ''' Gets/sets the lower limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDoubleGeneral")>
        <LocDisplayName("ValueLowerLimit")>
        <DatabaseIndex(1)>
        Public Overridable Property ValueLowerLimit As Double
            Get
                Return _valueLowerLimit
            End Get
            Set(value As Double)
                ' Store, mark dirty, then raise the change named after the property. Binding and
                ' dirty tracking depend on this order.
                _valueLowerLimit = value
                MarkDirty()
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets/sets the upper limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDoubleGeneral")>
        <LocDisplayName("ValueUpperLimit")>
        <DatabaseIndex(2)>
        Public Overridable Property ValueUpperLimit As Double
            Get
                Return _valueUpperLimit
            End Get
            Set(value As Double)
                ' The upper limit follows the same store, mark dirty, notify sequence as the lower
                ' one. No check is made against the lower limit.
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        ''' <summary>
        ''' Joins the limits with a semicolon, using current-culture number formatting. For example,
        ''' 1.5 and 3 give "1.5;3", or "1,5;3" under a culture with a comma decimal separator.
        ''' </summary>
        Public Overrides Function GetValuesDisplayText() As String
            Return String.Format("{0};{1}", Me.ValueLowerLimit, Me.ValueUpperLimit)
        End Function
    End Class
End Namespace
