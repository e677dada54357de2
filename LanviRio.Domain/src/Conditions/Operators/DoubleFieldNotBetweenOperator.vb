Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if a double field value is lesser than the given lower limit or greater than the given upper limit.
    ''' </summary>
    <DisplayOrder(31)>
    <DatabaseId(606)>
    <LocOperatorName("NotBetween")>
    Public Class DoubleFieldNotBetweenOperator
        Inherits BaseOperator
        Implements IDoubleOperator

        ''' <summary>
        ''' The limits of the excluded range. Both start at 0.0 and are stored as given, with no
        ''' ordering enforced between them.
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
                ' Each assignment marks the operator dirty and then notifies listeners under the
                ' property's own name, so an edited limit counts as an unsaved change.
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
                ' Mirrors the lower-limit setter. Storing the value before MarkDirty and the
                ' notification means handlers already read the new upper limit.
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Builds the same "lower;upper" text as the Between operator, so the two look alike in
            ' a summary. For example, -2 and 7.25 become "-2;7.25" under a culture using a dot as
            ' decimal separator.
            Return String.Format("{0};{1}", Me.ValueLowerLimit, Me.ValueUpperLimit)
        End Function
    End Class
End Namespace
