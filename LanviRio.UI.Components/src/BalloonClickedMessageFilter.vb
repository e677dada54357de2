Imports LanviRio.UI.Components.AutoUpdate

#Region "MessageFilter Classes"

''' <summary>
''' Class that implements a message filter for receiving click events from MessageBalloon
''' </summary>
Public Class BalloonClickedMessageFilter
#Region "Construction and Variable Declarations"
    Implements IMessageFilter

    ''' <summary>
    ''' Raised synchronously from inside PreFilterMessage, on the thread whose message loop runs the
    ''' filter.
    ''' </summary>
    Public Event BalloonClicked(ByVal sender As Object, ByVal e As System.EventArgs)


    ''' <summary>
    ''' The filter only reacts to messages addressed to this handle, and it sees nothing until it is
    ''' registered with Application.AddMessageFilter.
    ''' </summary>
    Public Sub New(ByVal hWnd As IntPtr)
        _hWnd = hWnd
    End Sub


#End Region

#Region "Properties"
    Private _hWnd As IntPtr
    Public ReadOnly Property hWnd As IntPtr
        Get
            Return _hWnd
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Tracks only messages sent to hWnd and is overwritten after each one, so it always describes
    ''' the message just before the current one.
    ''' </summary>
    Private previousMsgWasPaint As Boolean
    ''' <summary>
    ''' Always returns False, so no message is consumed. A WM_LBUTTONUP for hWnd raises
    ''' BalloonClicked only when the message just before it for the same handle was WM_PAINT.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As Windows.Forms.Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.HWnd = Me.hWnd Then
            'If the previous message we saw with this handle was a PAINT message, and this message is a BUTTON UP message
            'then assume this is a mouse click on the balloon.
            If Me.previousMsgWasPaint AndAlso m.Msg = Win32.WM_LBUTTONUP Then
                'Raise the event
                RaiseEvent BalloonClicked(Me, System.EventArgs.Empty)
            End If

            'Hack - assume that if these messages are being sent to the tooltip then is must be the balloon tip.
            Me.previousMsgWasPaint = (m.Msg = Win32.WM_PAINT)
        End If
        'Don't do anything with this message just let it get processed normally
        Return False
    End Function
#End Region


End Class

#End Region
