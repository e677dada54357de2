Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Builds exactly like BalloonTip; only the horizontal anchor computed by CalcX is different.
''' </summary>
Public Class BalloonTipAutoUpdate
    Inherits BalloonTip

    Public Sub New(ByVal text As String, ByVal control As Control)
        MyBase.New(text, control)
    End Sub

    Public Sub New(ByVal title As String, ByVal text As String, ByVal control As Control, Optional ByVal icon As BalloonTip.ICON = BalloonTip.ICON.NONE, _
                      Optional ByVal timeOut As Double = 0, Optional ByVal focus As Boolean = False)
        MyBase.New(title, text, control, icon, timeOut, focus)
    End Sub


    ''' <summary>
    ''' X is the client area's left edge in screen coordinates plus the control's full Width,
    ''' minus 50. For example, a screen left of 400 and a width of 200 gives 550. CUShort throws
    ''' an OverflowException if the sum is negative.
    ''' </summary>
    Friend Overrides Function CalcX(ByVal control As Control) As UShort
        Return CUShort(control.RectangleToScreen(control.ClientRectangle).Left + control.Width - 50)
    End Function

End Class
