' Stand-in for System.TimeOnly, which net48 lacks (.NET 6+). Only the members the project calls:
' a time of day kept as a TimeSpan from midnight.
Imports System.Globalization

Namespace System

    <Serializable>
    Public Structure TimeOnly
        Implements IComparable(Of TimeOnly), IComparable, IEquatable(Of TimeOnly), IFormattable

        Private ReadOnly _ticks As Long

        Public Shared ReadOnly MinValue As New TimeOnly(0)

        Public Sub New(ticks As Long)
            ' Ticks outside one day wrap around, so -1 gives 23:59:59.9999999, whereas
            ' System.TimeOnly throws ArgumentOutOfRangeException; FromTimeSpan and FromDateTime
            ' also go through here.
            _ticks = ticks Mod TimeSpan.TicksPerDay
            If _ticks < 0 Then _ticks += TimeSpan.TicksPerDay
        End Sub

        Public Shared ReadOnly Property Now As TimeOnly
            Get
                Return FromDateTime(DateTime.Now)
            End Get
        End Property

        Public ReadOnly Property Ticks As Long
            Get
                Return _ticks
            End Get
        End Property

        Public ReadOnly Property Hour As Integer
            Get
                Return ToTimeSpan().Hours
            End Get
        End Property

        Public ReadOnly Property Minute As Integer
            Get
                Return ToTimeSpan().Minutes
            End Get
        End Property

        Public ReadOnly Property Second As Integer
            Get
                Return ToTimeSpan().Seconds
            End Get
        End Property

        Public Shared Function FromDateTime(value As DateTime) As TimeOnly
            Return New TimeOnly(value.TimeOfDay.Ticks)
        End Function

        Public Shared Function FromTimeSpan(value As TimeSpan) As TimeOnly
            Return New TimeOnly(value.Ticks)
        End Function

        Public Function ToTimeSpan() As TimeSpan
            Return New TimeSpan(_ticks)
        End Function

        Public Shared Function Parse(s As String) As TimeOnly
            Return Parse(s, CultureInfo.CurrentCulture, DateTimeStyles.None)
        End Function

        Public Shared Function Parse(s As String, provider As IFormatProvider, style As DateTimeStyles) As TimeOnly
            Dim result As TimeOnly
            If Not TryParse(s, provider, result) Then Throw New FormatException(String.Format("'{0}' is not a valid time.", s))
            Return result
        End Function

        Public Shared Function TryParse(s As String, ByRef result As TimeOnly) As Boolean
            Return TryParse(s, CultureInfo.CurrentCulture, result)
        End Function

        ''' <summary>Accepts a time of day, with or without a date, in the given culture or the invariant one.</summary>
        Public Shared Function TryParse(s As String, provider As IFormatProvider, ByRef result As TimeOnly) As Boolean
            Dim span As TimeSpan
            Dim dt As DateTime
            If s IsNot Nothing AndAlso TimeSpan.TryParse(s, CultureInfo.InvariantCulture, span) AndAlso span >= TimeSpan.Zero AndAlso span.Ticks < TimeSpan.TicksPerDay Then
                result = FromTimeSpan(span)
                Return True
            End If
            ' A string with a date is accepted and its date is dropped, whereas System.TimeOnly
            ' fails to parse it; the style argument of Parse is ignored.
            If DateTime.TryParse(s, provider, DateTimeStyles.NoCurrentDateDefault, dt) OrElse DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, dt) Then
                result = FromDateTime(dt)
                Return True
            End If
            result = MinValue
            Return False
        End Function

        Private Function AsDateTime() As DateTime
            Return DateTime.MinValue.Add(ToTimeSpan())
        End Function

        Public Function ToLongTimeString() As String
            Return AsDateTime().ToLongTimeString()
        End Function

        Public Overrides Function ToString() As String
            ' Uses the long time pattern "T", whereas System.TimeOnly uses the short time pattern
            ' "t", also when format is Nothing.
            Return AsDateTime().ToString("T", CultureInfo.CurrentCulture)
        End Function

        Public Overloads Function ToString(format As String) As String
            Return AsDateTime().ToString(format, CultureInfo.CurrentCulture)
        End Function

        Public Overloads Function ToString(format As String, provider As IFormatProvider) As String Implements IFormattable.ToString
            Return AsDateTime().ToString(If(format, "T"), provider)
        End Function

        Public Function CompareTo(other As TimeOnly) As Integer Implements IComparable(Of TimeOnly).CompareTo
            Return _ticks.CompareTo(other._ticks)
        End Function

        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Return If(obj Is Nothing, 1, CompareTo(DirectCast(obj, TimeOnly)))
        End Function

        Public Overloads Function Equals(other As TimeOnly) As Boolean Implements IEquatable(Of TimeOnly).Equals
            Return _ticks = other._ticks
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is TimeOnly AndAlso Equals(DirectCast(obj, TimeOnly))
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return _ticks.GetHashCode()
        End Function

        Public Shared Operator =(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks = b._ticks
        End Operator

        Public Shared Operator <>(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks <> b._ticks
        End Operator

        Public Shared Operator <(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks < b._ticks
        End Operator

        Public Shared Operator >(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks > b._ticks
        End Operator

        Public Shared Operator <=(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks <= b._ticks
        End Operator

        Public Shared Operator >=(a As TimeOnly, b As TimeOnly) As Boolean
            Return a._ticks >= b._ticks
        End Operator

    End Structure

End Namespace
