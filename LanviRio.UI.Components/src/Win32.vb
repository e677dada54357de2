#Region "Win32"
''' <summary>
''' Window message, style and tooltip constants used by BalloonTip and
''' BalloonClickedMessageFilter, with the names the Windows headers give them.
''' </summary>
Friend NotInheritable Class Win32

    ''' <summary>
    ''' Private, so the class is never instantiated and only serves its constants.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Public Const WM_PAINT As Integer = &HF
    Public Const WM_LBUTTONUP As Integer = &H202
    Public Const WM_USER As Integer = &H400

    ''' <summary>
    ''' The UI suffix keeps the high bit unsigned so BalloonTip can OR it with the TTS_ styles.
    ''' </summary>
    Public Const WS_POPUP As UInteger = &H80000000UI
    Public Const WS_EX_TOPMOST As UInteger = &H8UI
    Public Const CW_USEDEFAULT As Integer = &H80000000

    Public Const TOOLTIPS_CLASS As String = "tooltips_class32"
    Public Const TTS_ALWAYSTIP As UInteger = &H1UI
    Public Const TTS_NOPREFIX As UInteger = &H2UI
    Public Const TTS_BALLOON As UInteger = &H40UI

    ''' <summary>
    ''' BalloonTip ORs all three into TOOLINFO.uFlags for a tracking tooltip at absolute screen
    ''' coordinates.
    ''' </summary>
    Public Const TTF_IDISHWND As Integer = &H1
    Public Const TTF_TRACK As Integer = &H20
    Public Const TTF_ABSOLUTE As Integer = &H80

    ''' <summary>
    ''' Offsets from WM_USER, e.g. TTM_TRACKPOSITION = &amp;H400 + 18 = &amp;H412; BalloonTip sends
    ''' y in its high 16 bits, x in the low.
    ''' </summary>
    Public Const TTM_TRACKACTIVATE As UInteger = WM_USER + 17
    Public Const TTM_TRACKPOSITION As UInteger = WM_USER + 18
    Public Const TTM_SETMAXTIPWIDTH As UInteger = WM_USER + 24
    Public Const TTM_SETTITLEW As UInteger = WM_USER + 33
    Public Const TTM_ADDTOOLW As UInteger = WM_USER + 50

End Class
#End Region
