Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

''' <summary>
''' Balloon-shaped tooltip pointing at a control. The constructor builds a tracking tooltip
''' window (tooltips_class32) through User32 and shows it at CalcX/CalcY in screen coordinates;
''' Handle is that window, so a BalloonClickedMessageFilter can watch it for clicks. A timeOut
''' above 0 closes it after that many seconds, otherwise it stays until Close or Dispose.
''' Where user32 is not at hand (Mono on Linux) the text is shown in a WinForms balloon ToolTip
''' instead and Handle stays IntPtr.Zero.
''' </summary>
Public Class BalloonTip
    Implements IDisposable

    ''' <summary>
    ''' Icon in the title line; the values are the TTM_SETTITLE icon numbers.
    ''' </summary>
    Public Enum ICON
        NONE = 0
        INFO = 1
        WARNING = 2
        [ERROR] = 3
    End Enum

    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public L, T, R, B As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure TOOLINFO
        Public cbSize As Integer
        Public uFlags As Integer
        Public hwnd As IntPtr
        Public uId As IntPtr
        Public rect As RECT
        Public hinst As IntPtr
        Public lpszText As IntPtr
        Public lParam As IntPtr
    End Structure

    Private WithEvents CloseTimer As Timer
    Private fallbackTip As ToolTip

    Private _Handle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Window handle of the balloon; IntPtr.Zero when it was shown without user32 or is closed.
    ''' </summary>
    Public ReadOnly Property Handle As IntPtr
        Get
            Return _Handle
        End Get
    End Property

    Public Sub New(ByVal text As String, ByVal control As Control)
        Me.New(String.Empty, text, control)
    End Sub

    Public Sub New(ByVal title As String, ByVal text As String, ByVal control As Control, Optional ByVal icon As ICON = ICON.NONE,
                   Optional ByVal timeOut As Double = 0, Optional ByVal focus As Boolean = False)
        MyBase.New()
        Dim x = CalcX(control)
        Dim y = CalcY(control)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            fallbackTip = New ToolTip With {.IsBalloon = True, .ToolTipTitle = title, .ToolTipIcon = CType(icon, ToolTipIcon)}
            Dim p = control.PointToClient(New Point(x, y))
            fallbackTip.Show(text, control, p.X, p.Y, If(timeOut > 0, CInt(timeOut * 1000), Integer.MaxValue))
        Else
            ShowNative(title, text, control, icon, x, y)
        End If
        If timeOut > 0 Then
            CloseTimer = New Timer With {.Interval = CInt(timeOut * 1000)}
            CloseTimer.Start()
        End If
        If focus Then control.Focus()
    End Sub

    Private Sub ShowNative(title As String, text As String, control As Control, icon As ICON, x As UShort, y As UShort)
        _Handle = User32.CreateWindowEx(Win32.WS_EX_TOPMOST, Win32.TOOLTIPS_CLASS, Nothing,
                                        Win32.WS_POPUP Or Win32.TTS_BALLOON Or Win32.TTS_NOPREFIX Or Win32.TTS_ALWAYSTIP,
                                        Win32.CW_USEDEFAULT, Win32.CW_USEDEFAULT, Win32.CW_USEDEFAULT, Win32.CW_USEDEFAULT,
                                        control.Handle, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
        If _Handle = IntPtr.Zero Then Return

        Dim ti As New TOOLINFO
        ti.cbSize = Marshal.SizeOf(ti)
        ti.uFlags = Win32.TTF_TRACK Or Win32.TTF_ABSOLUTE Or Win32.TTF_IDISHWND
        ti.hwnd = control.Handle
        ti.uId = control.Handle
        ti.lpszText = Marshal.StringToHGlobalUni(text)
        Dim tiPtr = Marshal.AllocHGlobal(ti.cbSize)
        Dim titlePtr = Marshal.StringToHGlobalUni(title)
        Try
            Marshal.StructureToPtr(ti, tiPtr, False)
            User32.SendMessage(_Handle, Win32.TTM_SETMAXTIPWIDTH, IntPtr.Zero, New IntPtr(400))
            User32.SendMessage(_Handle, Win32.TTM_ADDTOOLW, IntPtr.Zero, tiPtr)
            User32.SendMessage(_Handle, Win32.TTM_SETTITLEW, New IntPtr(CInt(icon)), titlePtr)
            User32.SendMessage(_Handle, Win32.TTM_TRACKPOSITION, IntPtr.Zero, New IntPtr((CInt(y) << 16) Or x))
            User32.SendMessage(_Handle, Win32.TTM_TRACKACTIVATE, New IntPtr(1), tiPtr)
        Finally
            Marshal.FreeHGlobal(titlePtr)
            Marshal.FreeHGlobal(ti.lpszText)
            Marshal.FreeHGlobal(tiPtr)
        End Try
    End Sub

    ''' <summary>
    ''' Horizontal point of the balloon's stem: the middle of the control, in screen coordinates.
    ''' </summary>
    Friend Overridable Function CalcX(ByVal control As Control) As UShort
        Dim r = control.RectangleToScreen(control.ClientRectangle)
        Return CUShort(r.Left + r.Width \ 2)
    End Function

    ''' <summary>
    ''' Vertical point of the balloon's stem: the middle of the control, in screen coordinates.
    ''' </summary>
    Friend Overridable Function CalcY(ByVal control As Control) As UShort
        Dim r = control.RectangleToScreen(control.ClientRectangle)
        Return CUShort(r.Top + r.Height \ 2)
    End Function

    Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
        Close()
    End Sub

    ''' <summary>
    ''' Hides and destroys the balloon; calling it again does nothing.
    ''' </summary>
    Public Sub Close()
        If CloseTimer IsNot Nothing Then
            CloseTimer.Stop()
            CloseTimer.Dispose()
            CloseTimer = Nothing
        End If
        If fallbackTip IsNot Nothing Then
            fallbackTip.Dispose()
            fallbackTip = Nothing
        End If
        If _Handle <> IntPtr.Zero Then
            DestroyWindow(_Handle)
            _Handle = IntPtr.Zero
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

    <DllImport("user32.dll")>
    Private Shared Function DestroyWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

End Class
