Imports LanviRio.Domain.Attributes
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Attributes
Imports LanviRio.Domain.My.Resources

Namespace Conditions.Operators
    ''' <summary>
    ''' Base class for simple relative date field operators.
    ''' </summary>
    Public MustInherit Class DateFieldRelativeSingleValueOperator
        Inherits BaseOperator
        Implements IDateOperator

        ''' <summary>
        ''' A fixed current-date label exposed read-only through Value. The comparison point itself
        ''' is only changed through Offset.
        ''' </summary>
        Protected _Value As String = LangResource.CurrentDate
        Protected _offset As Integer

        Public Sub New()
            ' Flags the operator as time-dependent in the base class, since its result moves with
            ' the current date.
            _isTimeDependant = True
        End Sub

        ''' <summary>
        ''' Gets the start value(date field value).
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
        '''  Gets/sets the offset.
        ''' </summary>
        <LocCategory("General")>
        <LocDescription("Offset")>
        <LocDisplayName("Offset")>
        <DatabaseIndex(1)>
        Public Overridable Property Offset As Integer
            Get
                Return _offset
            End Get
            Set(value As Integer)
                ' Stores the offset and marks the operator dirty before notifying listeners. Any
                ' integer is accepted, and 0 means the current date itself.
                _offset = value
                MarkDirty()
                OnPropertyChanged("Offset")
            End Set
        End Property

        ''' <summary>
        ''' Chooses among three resource texts by the sign of Offset. For example, 0 gives the
        ''' current-date label, 5 formats CurrentDatePlus0Days with 5, and -3 formats
        ''' CurrentDateMinus0Days with -3 as is.
        ''' </summary>
        Public Overrides Function GetValuesDisplayText() As String
            Dim ret As String
            If Offset = 0 Then
                ret = LangResource.CurrentDate
            ElseIf Offset > 0 Then
                ret = String.Format(LangResource.CurrentDatePlus0Days, Offset)
            Else
                ret = String.Format(LangResource.CurrentDateMinus0Days, Offset)
            End If

            Return ret
        End Function
    End Class
End Namespace
