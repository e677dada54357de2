Imports System.Runtime.InteropServices

#Region "User32"
''' <summary>
''' User32 methods
''' </summary>
Friend NotInheritable Class User32
    ''' <summary>
    ''' The constructor is Private and the class is NotInheritable, so User32 can never be
    ''' instantiated or derived from. It exists only to hold the Shared user32.dll declarations, and
    ''' because the class is Friend they are reachable only from inside this assembly.
    ''' </summary>
    Private Sub New()
        ' Only calls the Object constructor; there is no instance state to set up.
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Send a message to the specified window
    ''' </summary>
    ''' <param name="hWnd">handle to window</param>
    ''' <param name="Msg">message</param>
    ''' <param name="wParam">first message parameter</param>
    ''' <param name="lParam">second message parameter</param>
    ''' <returns></returns>
    <DllImport("user32.dll")> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Create window with extended window style
    ''' </summary>
    ''' <param name="dwExStyle">extended window style</param>
    ''' <param name="lpClassName">pointer to a null-terminated string or a class atom created by a previous call to the RegisterClass or RegisterClassEx function. The atom must be in the low-order word of </param>
    ''' <param name="lpWindowName">pointer to a null-terminated string that specifies the window name. </param>
    ''' <param name="dwStyle">window style</param>
    ''' <param name="x">The initial horizontal position of the window</param>
    ''' <param name="y">The initial vertical position of the window</param>
    ''' <param name="nWidth">width</param>
    ''' <param name="nHeight">height</param>
    ''' <param name="hWndParent">handle to the parent or owner window of the window to be created.</param>
    ''' <param name="hMenu">handle to a menu, or specifies a child-window identifier, depending on the window style</param>
    ''' <param name="hInstance">handle to the instance of the module to be associated with the window. </param>
    ''' <param name="LPVOIDlpParam">pointer to a value to be passed to the window through the CREATESTRUCT structure </param>
    ''' <returns>If the function succeeds, the return value is a handle to the new window. If the function fails, the return value is NULL. </returns>
    <DllImport("user32.dll")> _
    Public Shared Function CreateWindowEx(ByVal dwExStyle As UInteger, ByVal lpClassName As [String], _
                                          ByVal lpWindowName As [String], ByVal dwStyle As UInteger, _
                                          ByVal x As Integer, ByVal y As Integer, _
                                          ByVal nWidth As Integer, ByVal nHeight As Integer, _
                                          ByVal hWndParent As IntPtr, ByVal hMenu As IntPtr, _
                                          ByVal hInstance As IntPtr, ByVal LPVOIDlpParam As IntPtr) As IntPtr
    End Function
End Class
#End Region
