Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Checks if an integer fields value is lesser than the given lower limit or greater than the given upper limit.
    ''' </summary>
    <DisplayOrder(31)>
    <DatabaseId(106)>
    <LocOperatorName("NotBetween")>
    Public Class IntegerFieldNotBetweenOperator
        Inherits BaseOperator
        Implements IIntegerOperator

        ''' <summary>
        ''' Inclusive or exclusive semantics are decided elsewhere. These fields only hold the two
        ''' limits, both defaulting to 0, with no ordering check between them.
        ''' </summary>
        Private _valueLowerLimit As Integer
        Private _valueUpperLimit As Integer

        ''' <summary>
        ''' Gets/sets the lower limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorIntegerGeneral")>
        <LocDisplayName("ValueLowerLimit")>
        <DatabaseIndex(1)>
        Public Overridable Property ValueLowerLimit As Integer
            Get
                Return _valueLowerLimit
            End Get
            Set(value As Integer)
                ' Store, mark dirty, notify under "ValueLowerLimit", so dirty state is already set
                ' when listeners react.
                _valueLowerLimit = value
                MarkDirty()
                OnPropertyChanged("ValueLowerLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets/sets the upper limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorIntegerGeneral")>
        <LocDisplayName("ValueUpperLimit")>
        <DatabaseIndex(2)>
        Public Overridable Property ValueUpperLimit As Integer
            Get
                Return _valueUpperLimit
            End Get
            Set(value As Integer)
                ' Same sequence for the upper limit. A value below the lower limit is still stored
                ' as given.
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Formats both limits as "lower;upper". For example, 10 and 20 give "10;20". The text
            ' matches the Between operator's, so only the operator name tells them apart.
            Return String.Format("{0};{1}", Me.ValueLowerLimit, Me.ValueUpperLimit)
        End Function
    End Class
End Namespace
