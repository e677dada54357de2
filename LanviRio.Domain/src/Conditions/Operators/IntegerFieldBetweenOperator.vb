Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes

Namespace Conditions.Operators
    ''' <summary>
    ''' Check if an integer fields value is between the given lower and upper limit.
    ''' </summary>
    <DisplayOrder(30)>
    <DatabaseId(105)>
    <LocOperatorName("Between")>
    Public Class IntegerFieldBetweenOperator
        Inherits BaseOperator
        Implements IIntegerOperator

        ''' <summary>
        ''' The range limits default to 0, so a new operator holds the range 0 to 0 until the user
        ''' edits it.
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
                ' The lower limit is written before MarkDirty and the change notification, so
                ' every edit counts as unsaved and is visible to bound controls.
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
                ' Same steps as the lower limit. Nothing swaps or clamps the limits if the upper
                ' one is the smaller.
                _valueUpperLimit = value
                MarkDirty()
                OnPropertyChanged("ValueUpperLimit")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Joins the limits with a semicolon. For example, 3 and 8 produce "3;8", and an
            ' untouched operator produces "0;0".
            Return String.Format("{0};{1}", Me.ValueLowerLimit, Me.ValueUpperLimit)
        End Function
    End Class
End Namespace
