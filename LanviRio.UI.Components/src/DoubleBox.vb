Imports LanviRio.UI.Components.My.Resources

#Disable Warning CA1706
''' <summary>
''' DoubleBox is an Textbox which accepts the input of a double value with :
''' #     the system's double-string format
''' #     the double-strings : "infinity", "-infinity" corresponding to the properties Double.PositiveInfinity and Double.NegativeInfinity
''' 
''' It also implements the properties Maximum and Minimum.
''' Every attempt to set a value Above Maximum, Minimum or Infinity when the corresponding Property is set to Double.MaxValue
''' is clamped to the border of the interval. ( For Infinity, this is only true for the corresponding value Double.MaxValue )
''' </summary>
Public Class DoubleBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Backing value that always holds a clamped result; Text is regenerated from it whenever Value
    ''' is set.
    ''' </summary>
    Private doubleValue As Double = 0.0R
    ''' <summary>
    ''' MaxValue and MinValue act as "unbounded" markers: typed infinities are accepted, and kept by
    ''' Clamp, only while the matching bound still holds its marker.
    ''' </summary>
    Private _Maximum As Double = Double.MaxValue
    Private _Minimum As Double = Double.MinValue

    Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
        MyBase.New()
    End Sub

    <ComponentModel.Browsable(True)> _
    Public Property Value() As Double
        Get
            Value = doubleValue
        End Get
        Set(ByVal value As Double)
            Dim oldValue As Double
            oldValue = doubleValue
            Me.doubleValue = Clamp(value)
            ' The "R" round-trip format with the current culture writes text that TryParse in
            ' ValidateText reads back as the same double.
            Me.Text = doubleValue.ToString("R", System.Threading.Thread.CurrentThread.CurrentCulture)
            ' ValueChanged fires only when the clamped value actually differs from the previous
            ' one.
            If Not oldValue = doubleValue Then
                RaiseEvent ValueChanged(Me, New EventArgs())
            End If
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property Maximum() As Double
        Get
            Maximum = _Maximum
        End Get
        Set(ByVal value As Double)
            _Maximum = value
            ' Re-clamps the current value against the new bound; the Value setter raises
            ' ValueChanged if this moves it. If Minimum exceeds Maximum, Minimum wins: with Max 5
            ' and Min 10, the value 7 is first set to 5 and then to 10.
            Me.Value = Clamp(Me.Value)
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property Minimum() As Double
        Get
            Minimum = _Minimum
        End Get
        Set(ByVal value As Double)
            _Minimum = value
            Me.Value = Clamp(Me.Value)
        End Set
    End Property

    ''' <summary>
    ''' Runs on Validating and tries, in order: a culture-aware numeric parse, then "infinity"/"inf"
    ''' while Maximum is unbounded, then the negative forms while Minimum is unbounded.
    ''' </summary>
    Private Sub ValidateText() Handles MyBase.Validating
        Dim oldValue As String
        Dim newValue As Double
        Dim success As Boolean = False
        Dim parseResult As Double
        Dim lowercaseText As String

        ' Text to restore if none of the parse attempts succeeds.
        oldValue = doubleValue.ToString()
        lowercaseText = Me.Text.ToLower()

        If success = False Then
            ' NumberStyles.Any also accepts thousands separators, currency symbols, exponents and
            ' parentheses.
            If Double.TryParse(Me.Text, Globalization.NumberStyles.Any, _
            Threading.Thread.CurrentThread.CurrentCulture, parseResult) Then
                success = True
                newValue = parseResult 'So we dont get an byref exception
                newValue = Clamp(newValue)
            End If
        End If

        If success = False And Me.Maximum = Double.MaxValue Then
            ' The text is compared in lower case, so "INF" or "Infinity" are accepted too.
            If lowercaseText = "infinity" Or lowercaseText = "inf" Then
                success = True
                newValue = Double.PositiveInfinity
            End If
        End If

        If success = False And Me.Minimum = Double.MinValue Then
            If lowercaseText = "-infinity" Or lowercaseText = "-inf" Then
                success = True
                newValue = Double.NegativeInfinity
            End If
        End If

        If success = True Then
            Me.Value = newValue
        Else
            ' On failure, the user is warned with the type name and the rejected text, and the box
            ' reverts to the last good value.
            System.Windows.Forms.MessageBox.Show(String.Format(LangResource.TheEnteredValue1WasNotAValid0, GetType(Double).Name, Me.Text), LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Text = oldValue
        End If
    End Sub

    ''' <summary>
    ''' Finite values are forced into [Minimum, Maximum]. An infinity survives only while its
    ''' matching bound is unbounded: with Maximum = 100, +Infinity becomes 100; with Maximum =
    ''' Double.MaxValue, it stays +Infinity.
    ''' </summary>
    Private Function Clamp(value As Double) As Double
        Clamp = value
        If Not value = Double.PositiveInfinity And Not value = Double.NegativeInfinity Then
            If value > Me.Maximum Then Clamp = Me.Maximum
            If value < Me.Minimum Then Clamp = Me.Minimum
        ElseIf value = Double.PositiveInfinity Then
            If Maximum < Double.MaxValue Then Clamp = Me.Maximum
        ElseIf value = Double.NegativeInfinity Then
            If Minimum > Double.MinValue Then Clamp = Me.Minimum
        End If
    End Function
End Class
#Enable Warning CA1706
