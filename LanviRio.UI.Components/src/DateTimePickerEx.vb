Imports System.Drawing.SystemIcons
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

#Region "DateTimePickerEx"

''' <summary>
''' Datetimepicker with code to erase the default text when Checked=False
''' </summary>
Public Class DateTimePickerEx
    Inherits DateTimePicker

    ''' <summary>
    ''' The field order left, top, right, bottom with sequential layout matches the Win32 RECT that
    ''' the control writes into.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure RECT
        Public L, T, R, B As Integer
    End Structure 'RECT

    ''' <summary>
    ''' Must match the native DATETIMEPICKERINFO layout field for field, because the control fills
    ''' it in place.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure DATETIMEPICKERINFO
        Public cbSize As Integer
        Public rcCheck As RECT
        Public stateCheck As Integer
        Public rcButton As RECT
        Public stateButton As Integer
        Public hwndEdit As IntPtr
        Public hwndUD As IntPtr
        Public hwndDropDown As IntPtr
    End Structure 'DATETIMEPICKERINFO

    Private Const WM_PAINT As Integer = 15
    Private Const DTM_FIRST As Integer = 4096
    Private Const DTM_GETDATETIMEPICKERINFO As Integer = (DTM_FIRST + 14)

    ''' <summary>
    ''' ByRef lets the control write the structure straight into the caller's variable.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As IntPtr, ByRef info As DATETIMEPICKERINFO) As IntPtr
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base paints the control normally first; the blanking below then paints over the date
        ' text.
        MyBase.WndProc(m)
        ' user32 is not at hand under Mono on Linux; there the control paints as it is.
        If (m.Msg = WM_PAINT) AndAlso Environment.OSVersion.Platform <> PlatformID.Unix Then
            Dim i As DATETIMEPICKERINFO = New DATETIMEPICKERINFO()
            ' The control needs cbSize set to the marshalled size before it will fill the
            ' structure.
            i.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(i)
            SendMessage(Me.Handle, DTM_GETDATETIMEPICKERINFO, IntPtr.Zero, i)
            If (Not Checked) Then
                Using g As Graphics = Graphics.FromHwndInternal(Handle), b As New SolidBrush(BackColor)
                    If (Not ShowUpDown) Then
                        ' Fills from the check box's right edge to the drop-down button's left
                        ' edge, at the check box's height. For example, rcCheck R=20, T=2, B=18
                        ' and rcButton L=120 give a fill at x=20 that is 100 wide and 16 high.
                        g.FillRectangle(b, i.rcCheck.R, i.rcCheck.T, i.rcButton.L - i.rcCheck.R, i.rcCheck.B - i.rcCheck.T)
                    Else
                        ' In up-down mode the right limit is taken as the control width minus 20
                        ' instead of the button position.
                        g.FillRectangle(b, i.rcCheck.R, i.rcCheck.T, Me.Width - 20 - i.rcCheck.R, i.rcCheck.B - i.rcCheck.T)
                    End If
                End Using
            End If
        End If
    End Sub
End Class
#End Region
