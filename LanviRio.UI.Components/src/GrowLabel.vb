Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing

#Region "Label which autogrows to fit its text"

''' <summary>
''' A label which automaticly grows to fit its text
''' </summary>
Public Class GrowLabel
    Inherits Label
    ''' <summary>
    ''' Guards against re-entry, because setting Height raises OnSizeChanged, which calls
    ''' resizeLabel again; the nested call returns at once.
    ''' </summary>
    Private isGrowing As Boolean


    ''' <summary>
    ''' Creates a new instance of GrowLabel
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' With AutoSize off the width stays where the layout puts it, and resizeLabel sets only
        ' the height.
        Me.AutoSize = False
    End Sub


    Private Sub resizeLabel()
        If Not isGrowing Then
            Try
                isGrowing = True
                ' Text wraps to this width, which is 3 pixels narrower when any border is drawn.
                Dim MaxWidth As Integer = Me.Width
                If (Me.BorderStyle <> BorderStyle.None) Then
                    MaxWidth -= 3
                End If
                ' Rounds the font size up to a whole number so the measurement errs on the tall
                ' side, for example 8.25 becomes 9.
                Dim tmpFont As Font = New System.Drawing.Font(Me.Font.FontFamily, CSng(Math.Ceiling(Me.Font.Size)))
                Dim stringSize As New SizeF
                Dim g As Graphics = Me.CreateGraphics()


                ' Passing the width makes MeasureString wrap the text to it and report the height
                ' of the wrapped text.
                stringSize = g.MeasureString(Me.Text, tmpFont, MaxWidth, StringFormat.GenericDefault)
                g.Dispose()
                tmpFont.Dispose()

                ' Height is the measured height rounded up, plus top and bottom padding, plus 6
                ' with a border or 3 without. A measured 26.4 with no padding and a border gives
                ' 27 + 6 = 33.
                Dim NewHieght As Integer = CInt(Math.Ceiling(stringSize.Height))

                NewHieght += Me.Padding.Bottom + Me.Padding.Top
                If (Me.BorderStyle <> BorderStyle.None) Then
                    'Under XP system default Borderstyle is FixedSingle
                    'In this mode, the total height is 3 for borders
                    'Border each:1 pix, padding each 1
                    NewHieght += 6
                Else
                    'But there is also another value of BorderStyle: None = 0
                    'So only padding is counting
                    NewHieght += 3
                End If

                Me.Height = NewHieght
            Finally
                ' Clears the guard even if measuring throws, so later changes still resize.
                isGrowing = False
            End Try
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        Me.resizeLabel()
    End Sub


    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        Me.resizeLabel()
    End Sub


    ''' <summary>
    ''' A width change re-wraps the text, so the height is recomputed; the Height set inside
    ''' resizeLabel comes back here and the guard stops it.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        Me.resizeLabel()
    End Sub

End Class

#End Region
