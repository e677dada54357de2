Imports System.ComponentModel
Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.My.Resources

Namespace Conditions.Operators
    ''' <summary>
    ''' Relative operator that checks if a date field value is lesser or equals than the given date or greater or equal than the second give date. 
    ''' </summary>
    <DisplayOrder(241)>
    <DatabaseId(1006)>
    <LocOperatorName("DateRelativeNotBetween")>
    Public Class DateFieldRelativeNotBetweenOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' Holds a fixed label for the reference point. It is set once from the resource and never
        ''' reassigned here, so the read-only Value property always shows the current-date text
        ''' rather than a real date.
        ''' </summary>
        Protected _Value As String = LangResource.CurrentDate
        ''' <summary>
        ''' The lower limit as a whole-number offset from the current date. It defaults to 0, and
        ''' the setter accepts any value, including negatives or values above the upper limit.
        ''' </summary>
        Protected _offsetLowerLimit As Integer
        Protected _offsetUpperLimit As Integer

        Public Sub New()

            ' Sets the inherited time-dependence flag, because both limits are offsets from the
            ' current date and not fixed dates.
            _isTimeDependant = True
        End Sub

        ''' <summary>
        ''' Gets the start value(current date).
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDateGeneral")>
        <LocDisplayName("Value")>
        Public ReadOnly Property Value As String
            Get
                Return _Value
            End Get
        End Property

        ''' <summary>
        ''' Gets/sets the offset lower limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDateGeneral")>
        <LocDisplayName("OffsetLowerLimit")>
        <DatabaseIndex(1)>
        Public Overridable Property OffsetLowerLimit As Integer
            Get
                Return _offsetLowerLimit
            End Get
            Set(value As Integer)
                ' The setter stores the value first, then marks the operator dirty, then raises
                ' the change with the exact property name, so listeners read the new value and see
                ' unsaved changes.
                _offsetLowerLimit = value
                MarkDirty()
                OnPropertyChanged("OffsetLowerLimit")
            End Set
        End Property

        ''' <summary>
        ''' Gets/sets the offset upper limit.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("OperatorDateGeneral")>
        <LocDisplayName("OffsetUpperLimit")>
        <DatabaseIndex(2)>
        Public Overridable Property OffsetUpperLimit As Integer
            Get
                Return _offsetUpperLimit
            End Get
            Set(value As Integer)
                ' Same order as the lower limit: store, mark dirty, notify. No check ties the
                ' upper limit to the lower one.
                _offsetUpperLimit = value
                MarkDirty()
                OnPropertyChanged("OffsetUpperLimit")
            End Set
        End Property

        Public Overrides Function GetValuesDisplayText() As String
            ' Builds the summary with the shared helper on DateFieldRelativeBetweenOperator from
            ' the two offsets, so any change to that helper also changes this operator's text.
            Return DateFieldRelativeBetweenOperator.GetValuesDisplayText(OffsetLowerLimit, OffsetUpperLimit)
        End Function
    End Class
End Namespace
